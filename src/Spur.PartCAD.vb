' Builds the feature description that a CAD host needs to model this gear in its native form.
' PartCAD creates one PartFeaturesALL and picks a base body by gear kind: an extruded rectangle
' for a rack, or a revolved profile for every other kind. It then picks the tooth feature. A helix
' angle above 0.0001 gives a helix sweep or an angled-plane cut. A face gear or a crowned tooth
' gives a multi-section loft. Any other case gives a symmetric extrude cut. Last, it fills in the
' tooth pattern, hubs, bore, keyway, bushing and joined objects, with offsets for joined multibody
' parts taken from the optional AssyPosition.
Option Explicit On
Imports System.math
Imports System.collections
Imports System.ComponentModel
Imports GearTrax.Default1
Imports System.Runtime.InteropServices


Partial Public Class Spur
    Inherits GearTrax.Materials

    ''' <summary>
    ''' myAP may be Nothing, and then every joined-part offset below stays 0. blnForDXF is only
    ''' passed through to colToothEntities and changes no other choice made here.
    ''' </summary>
    Public ReadOnly Property PartCAD(myAP As AssyPosition, blnForDXF As Boolean) As PartFeaturesALL
        Get
            'the PartFeaturesALL object is used to store updated information for all the features used to 
            'create this part in its native mode.  To change units, simply change the Units property from
            'English to Metric or vice versa.

            Dim objPart As PartFeaturesALL

            ' Despite its name, this value is a full 360-degree turn, and every revolve feature in
            ' this property uses it: the base, both hubs, the bore and the bushing.
            Dim SngRevolveReduction As Single = 360
            Dim objRevolveAxis As LineCI

            objPart = New PartFeaturesALL

            ' The part's units are taken from the gear's own Inch member, so later values written
            ' in the gear's units match the declared units.
            objPart.Units = Inch

            objPart.PartName = Me.strName

            objRevolveAxis = New LineCI

            ' The revolve feature is named before the kind is known, so a rack part also carries a
            ' named revolve feature even though it is built by extrusion.
            objPart.SketchRevolveBase.Name = Me.strName.ToString  'provide a name for the revolve feature

            ' The base body depends on the gear kind. A rack is extruded from its outline, a face
            ' gear is revolved from a profile that depends on assembly position, and external and
            ' internal gears share the general revolve profile.
            Select Case External_Internal_Rack
                Case Spur.ExternalInternalRack.Rack
                    objPart.SketchExtrudeBase.SketchCI.Entities = Me.colRackBaseEntities

                    objPart.SketchExtrudeBase.IsCut = False
                    ' Splitting the face width into two equal depths centres the rack on the Front
                    ' plane. For example, a face width of 1.0 extrudes 0.5 to each side.
                    objPart.SketchExtrudeBase.Depth1 = Me.dblFaceWidth / 2
                    objPart.SketchExtrudeBase.Depth2 = Me.dblFaceWidth / 2
                    objPart.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                    objPart.SketchExtrudeBase.intSideSE = 1
                Case Spur.ExternalInternalRack.Face
                    ' The face-gear profile is computed for the given assembly position, so myAP
                    ' reaches the sketch here as well as the offset logic further down.
                    objPart.SketchRevolveBase.SketchCI.Entities = Me.colFaceRevolveEntities(myAP)


                    ' The revolve axis is a construction line from (0,0) to (1,0) held horizontal
                    ' and fixed. The bore revolve later reuses this same object, so for a face
                    ' gear the bore turns about the base axis.
                    objRevolveAxis.Xs = 0
                    objRevolveAxis.Ys = 0
                    objRevolveAxis.Xe = 1
                    objRevolveAxis.Ye = 0
                    objRevolveAxis.Restraint(0) = EntitiesCI.Restraints.Fixed
                    objRevolveAxis.Construction = True
                    objRevolveAxis.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    objRevolveAxis.Restraint(1) = EntitiesCI.Restraints.Fixed

                    objPart.SketchRevolveBase.Axis = objRevolveAxis

                    objPart.SketchRevolveBase.Degrees = SngRevolveReduction

                    objPart.SketchRevolveBase.IsCut = False
                    objPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                Case Else
                    ' Only the Internal kind sets IsInternal. External and any other kind that
                    ' reaches Case Else are marked not internal.
                    If External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        objPart.IsInternal = True
                    Else
                        objPart.IsInternal = False
                    End If
                    objPart.SketchRevolveBase.SketchCI.Entities = Me.colRevolveEntities(myAP)


                    ' This repeats the face-gear axis set-up for external and internal gears.
                    ' TaperBoreRevolve relies on this object having its end points and restraints
                    ' set before it is reused further down.
                    objRevolveAxis.Xs = 0
                    objRevolveAxis.Ys = 0
                    objRevolveAxis.Xe = 1
                    objRevolveAxis.Ye = 0
                    objRevolveAxis.Restraint(0) = EntitiesCI.Restraints.Fixed
                    objRevolveAxis.Construction = True
                    objRevolveAxis.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    objRevolveAxis.Restraint(1) = EntitiesCI.Restraints.Fixed

                    objPart.SketchRevolveBase.Axis = objRevolveAxis

                    objPart.SketchRevolveBase.Degrees = SngRevolveReduction

                    objPart.SketchRevolveBase.IsCut = False
                    objPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            End Select

            ' The auxiliary sketch is given zero depth on both sides, so it carries sketch
            ' geometry only and no solid.
            objPart.AuxiliarySketch.SketchCI.Entities = Me.colAuxiliarySketch
            objPart.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            objPart.AuxiliarySketch.Depth1 = 0
            objPart.AuxiliarySketch.Depth2 = 0
            objPart.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & Me.strName

            ' Feature names are suffixed with strName so that each part's pattern and tooth
            ' features carry names of their own.
            objPart.Pattern.Name = "Pattern" & Me.strName
            objPart.SketchExtrudeTooth.Name = "ToothExtrudeCut" & Me.strName
            ' The threshold treats tiny helix angles as spur teeth, so an angle of 0.00005 still
            ' takes the straight-tooth branch further down.
            If Me.dblHelicalAngle > 0.0001 Then
                objPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & Me.strName
                If Me.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                    ' A helical rack has no helix curve. Its tooth is cut through a plane tilted
                    ' by the helix angle about Y from the Front plane, and runs the full face
                    ' width.
                    With objPart.HelicalRackTooth
                        .PlaneAtAngle = PartFeaturesALL.PlanesCI.HelicalRackPlane
                        .Axis = "Y"
                        .PlaneAtAngleFrom = PartFeaturesALL.PlanesCI.Front
                        .HelixPlaneName = "PlaneAtAngle" & Me.strName
                        .dblHelixAngle = Me.dblHelicalAngle
                        .CutName = "HelicalToothCut"
                        .dblHelixDepth = Me.dblFaceWidth
                        .HelixPlaneName = "RackToothPlane"
                        .intTeeth = Me.intNumberOfTeeth

                        .IsCut = True

                        ' Both hands reverse the cut, and the left hand also flips the tilted
                        ' plane and turns counter-clockwise, so only these two flags separate the
                        ' hands.
                        If Me.Helix_Direction = HelixDirection.Right_Hand Then
                            .Reversed = True
                            .FlipPlaneDirection = False
                            .Clockwise = True
                        Else
                            .Reversed = True
                            .FlipPlaneDirection = True
                            .Clockwise = False
                        End If
                        .SketchCI.Entities = Me.colToothEntities(0, blnForDXF)
                        .SketchCI.SketchName = "SketchTooth" & Me.strName
                    End With
                Else
                    ' Crowning applies only when the drop is at least 0.00001 and a crowning type
                    ' is set. If either condition fails, the gear falls through to the plain helix
                    ' sweep.
                    If Me.dblCrowningDrop >= 0.00001 And Me.Crowning_Type <> 0 Then
                        ' The tooth array is rebuilt here before the section loop, so every
                        ' LoftSketchesCrowned call below runs after it, with this gear's current
                        ' limits and material condition.
                        Call Formulas.CreateToothArray(Me, m_dblDB_Max, m_blnPrecise, 0, 0, Me.Material_Condition, False, False)
                        objPart.SketchLoftTooth.Name = "ToothCutCrowned" & Me.strName
                        objPart.SketchLoftTooth.IsCut = True
                        objPart.SketchLoftTooth.intSketches = Me.intNumOfSketches
                        ' The loop runs from 0 to intNumOfSketches minus 1, so a sketch count of 0
                        ' produces no loft sections.
                        For intsketchnum As Short = 0 To Me.intNumOfSketches - 1
                            Dim objSketchCI As New SketchCI
                            Dim dblPlaneOffset As Double
                            Call Me.LoftSketchesCrowned(intsketchnum, dblPlaneOffset, objSketchCI)
                            objPart.SketchLoftTooth.Sketch(intsketchnum) = objSketchCI
                            objPart.SketchLoftTooth(intsketchnum) = dblPlaneOffset
                            ' The first half of the sections point one way and the rest point the
                            ' other. With 5 sections, 5/2 = 2.5, so indices 0 to 2 get False and
                            ' indices 3 and 4 get True.
                            If intsketchnum < Me.intNumOfSketches / 2 Then
                                objPart.SketchLoftTooth.blnPlaneDirection(intsketchnum) = False
                            Else
                                objPart.SketchLoftTooth.blnPlaneDirection(intsketchnum) = True
                            End If

                        Next intsketchnum
                    Else
                        ' An untapered, uncrowned helical gear is cut by sweeping one tooth sketch
                        ' along a helix drawn on the pitch diameter. The helix spans twice
                        ' dblMidPlane and starts at an offset of dblMidPlane.
                        With objPart.HelicalGearTooth
                            .StartPlane = PartFeaturesALL.PlanesCI.Front
                            .HelixPlane = PartFeaturesALL.PlanesCI.HelicalPlane
                            .HelixPlaneName = "HelixPlane" & Me.strName
                            .dblHelixDiameter = Me.dblPitchDiameter
                            .dblHelixDepth = Me.dblMidPlane * 2
                            .HelixName = "GearHelix" & Me.strName
                            .dblYc = 0

                            Dim dblCircumference As Double = PI * Me.dblPitchDiameter
                            .dblPlaneOffset = Me.dblMidPlane
                            ' The lead is the pitch circumference divided by the tangent of the
                            ' helix angle. The Inch factor applied here is multiplied back on the
                            ' next line, so the stored lead is just circumference / tan. For
                            ' example, pitch diameter 2 at 45 degrees gives 6.2832.
                            Dim dblLead As Double = dblCircumference / Tan(Me.dblHelicalAngle * PI / 180) / Me.Inch

                            .dblWormLead = dblLead * Me.Inch
                            .SketchName = "SketchHelix" & Me.strName
                            .intWormThreads = 1
                            .CutName = "ToothCut" & Me.strName
                            ' In the gear sweep, the hand changes only the turning direction. The
                            ' plane is never flipped here, unlike in the rack case above.
                            If Me.Helix_Direction = GearTrax.HelixDirection.Right_Hand Then
                                .Reversed = True
                                .FlipPlaneDirection = False
                                .Clockwise = True
                            Else
                                .Reversed = True
                                .FlipPlaneDirection = False
                                .Clockwise = False
                            End If
                            ' The legacy full-involute profile is used only for external gears
                            ' when that creation option is chosen. Internal gears always get the
                            ' standard tooth entities.
                            If objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then
                                If Me.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                    .SketchCI.Entities = Me.colToothEntitiesLegacy
                                Else
                                    .SketchCI.Entities = Me.colToothEntities(0, blnForDXF)
                                End If
                            Else
                                .SketchCI.Entities = Me.colToothEntities(0, blnForDXF)
                            End If

                            .SketchCI.SketchName = "SketchTooth" & Me.strName

                            ' The component is declared without a type, so the member calls below
                            ' on ci are resolved at run time against whatever object the assembly
                            ' position holds.
                            Dim objComponent
                            objComponent = Nothing
                            If Not myAP Is Nothing Then
                                objComponent = myAP.objComponent
                            End If

                            Dim dblOffsetCorrect As Double

                            ' An offset is computed only when a component is present and the mate
                            ' type is one of the two joined sides. In every other case
                            ' dblOffsetCorrect keeps its default of 0.
                            If Not objComponent Is Nothing Then
                                'multibody part
                                If myAP.intMateType = GearTrax.MateType.Joined_Part_Side_1 Or myAP.intMateType = GearTrax.MateType.Joined_Part_Side_2 Then

                                    ' In a joined multibody part, the helix, sketch and cut names
                                    ' get strName appended a second time, so they differ from the
                                    ' names used when the gear is modelled on its own.
                                    .HelixName = .HelixName & Me.strName
                                    .SketchCI.SketchName = .SketchCI.SketchName & Me.strName
                                    .CutName = .CutName & Me.strName

                                    Dim ci = objComponent
                                    If myAP.intMateType = MateType.Joined_Part_Side_2 Then
                                        Dim dblHubProjectionSide2 As Double = 0
                                        If ci.dblHubDiameterSide(1) > 0 Then dblHubProjectionSide2 = ci.dblHubProjectionSide(1)
                                        ' The parent's mid-plane and hub projection are converted
                                        ' from the parent's units into this gear's units by
                                        ' dividing by ci.Inch and multiplying by Me.Inch. For
                                        ' example, with equal units, mid-planes of 0.5 and 0.25
                                        ' and a hub projection of 0.1 give 0.85.
                                        dblOffsetCorrect = Me.dblMidPlane + (ci.dblMidPlane / ci.Inch) * Me.Inch + (dblHubProjectionSide2 / ci.Inch) * Me.Inch
                                    Else
                                        Dim dblHubProjectionSide1 As Double = 0
                                        ' Side 1 reads the parent's hub at index 2 and side 2
                                        ' reads index 1. A hub counts only when its diameter is
                                        ' above 0, and the side 1 result is negated so the tooth
                                        ' shifts the other way.
                                        If ci.dblHubDiameterSide(2) > 0 Then dblHubProjectionSide1 = ci.dblHubProjectionSide(2)
                                        dblOffsetCorrect = -(Me.dblMidPlane + (ci.dblMidPlane / ci.Inch) * Me.Inch + (dblHubProjectionSide1 / ci.Inch) * Me.Inch)
                                    End If
                                End If
                            End If
                            ' The correction is stored on SketchExtrudeTooth even in this helix
                            ' path, and it stays 0 when there is no joined component.
                            objPart.SketchExtrudeTooth.Offset = dblOffsetCorrect


                            .SketchCI.Plane = PartFeaturesALL.PlanesCI.HelicalPlane
                            .ToothStartPlane = PartFeaturesALL.PlanesCI.Top

                        End With

                    End If
                End If

                ' A rack's teeth repeat along a line at one circular pitch, converted back by
                ' Inch, and use a fixed pattern radius of 0.05. Every other kind repeats round the
                ' pitch circle.
                If Me.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                    objPart.Pattern.RepeatIncrement = Me.dblCirclePitch / Me.Inch
                    objPart.Pattern.dblPatternRadius = 0.05
                    objPart.Pattern.PatternType = EntitiesCI.PatternType.Linear
                    objPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Top
                Else
                    ' The increment is one tooth angle in radians. For example, 20 teeth gives
                    ' 2π/20 = 0.3142. A tooth count of 0 gives an infinite increment rather than
                    ' raising an error.
                    objPart.Pattern.RepeatIncrement = 2 * PI / Me.intNumberOfTeeth
                    objPart.Pattern.dblPatternRadius = Me.dblPitchDiameter / 2
                    objPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
                    objPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
                End If

                objPart.Pattern.TeethToPattern = Me.intTeethToPattern

            Else

                objPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & Me.strName
                ' A straight face gear is cut by a loft through nine sections across the face
                ' width, rather than by an extrude.
                If Me.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                    objPart.SketchLoftTooth.Name = "ToothCut" & Me.strName
                    objPart.SketchLoftTooth.IsCut = True
                    objPart.SketchLoftTooth.intSketches = 9
                    For intsketchnum As Int16 = 0 To 8
                        Dim objSketchCI As New SketchCI
                        ' Sections are spaced evenly at i/8 of the face width. The first and last
                        ' are then moved so the loft starts before the face and ends just past it.
                        Dim dblPlaneOffset As Double = (intsketchnum / 8) * Me.dblFaceWidth

                        If intsketchnum = 0 Then
                            ' The start offset is a third of the sagitta-like gap between the
                            ' pitch diameter and the square root of (PD² minus CP²). For example,
                            ' PD 2 and CP 0.5 give 2 - 1.9365 = 0.0635, so the offset is -0.0212.
                            ' A circular pitch larger than PD gives NaN.
                            Dim dblCircle As Double = Me.dblPitchDiameter - Math.Sqrt(Math.Pow(Me.dblPitchDiameter, 2) - Math.Pow(Me.dblCirclePitch, 2))
                            dblPlaneOffset = -dblCircle / 3
                        ElseIf intsketchnum = 8 Then
                            dblPlaneOffset = Me.dblFaceWidth * 1.001
                        End If


                        ' Each section's tooth outline is drawn at that section's offset, with the
                        ' addendum enlarged by 10 percent.
                        Dim colFaceGearSketchEntities As Collection = Me.colFaceGearSketchEntities(dblPlaneOffset, Me.dblAddendum * 1.1, True)

                        objSketchCI.Entities = colFaceGearSketchEntities

                        objSketchCI.SketchName = "FaceToothSketch" & intsketchnum.ToString
                        objPart.SketchLoftTooth.Sketch(intsketchnum) = objSketchCI
                        ' Each section plane is placed from the Top plane at the pitch radius plus
                        ' the section offset. For example, PD 2 and offset 0.25 give 1.25.
                        objPart.SketchLoftTooth(intsketchnum) = Me.dblPitchDiameter / 2 + dblPlaneOffset
                        objPart.SketchLoftTooth.blnPlaneDirection(intsketchnum) = False
                        objPart.SketchLoftTooth.Offsetplane = PartFeaturesALL.PlanesCI.Top
                    Next intsketchnum
                Else
                    ' This is the same crowning test as in the helical branch, and uncrowned spur
                    ' teeth fall through to the extrude cut.
                    If Me.dblCrowningDrop >= 0.00001 And Me.Crowning_Type <> 0 Then

                        Call Formulas.CreateToothArray(Me, m_dblDB_Max, m_blnPrecise, 0, 0, Me.Material_Condition, False, False)

                        objPart.SketchLoftTooth.Name = "ToothCutCrowned" & Me.strName
                        objPart.SketchLoftTooth.IsCut = True
                        objPart.SketchLoftTooth.intSketches = Me.intNumOfSketches
                        ' The straight crowned loft splits the section directions by the same
                        ' half-way rule as the helical one, so an even count such as 4 gives
                        ' False, False, True, True.
                        For intsketchnum As Int16 = 0 To Me.intNumOfSketches - 1
                            Dim objSketchCI As New SketchCI
                            Dim dblPlaneOffset As Double
                            Call Me.LoftSketchesCrowned(intsketchnum, dblPlaneOffset, objSketchCI)
                            objPart.SketchLoftTooth.Sketch(intsketchnum) = objSketchCI
                            objPart.SketchLoftTooth(intsketchnum) = dblPlaneOffset
                            If intsketchnum < Me.intNumOfSketches / 2 Then
                                objPart.SketchLoftTooth.blnPlaneDirection(intsketchnum) = False
                            Else
                                objPart.SketchLoftTooth.blnPlaneDirection(intsketchnum) = True
                            End If
                        Next intsketchnum
                    Else

                        ' The spur tooth is cut symmetrically about the Front plane, at half the
                        ' face width to each side.
                        objPart.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                        objPart.SketchExtrudeTooth.Depth1 = Me.dblFaceWidth / 2
                        objPart.SketchExtrudeTooth.Depth2 = Me.dblFaceWidth / 2
                        objPart.SketchExtrudeTooth.IsCut = True
                        If objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then
                            If Me.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                objPart.SketchExtrudeTooth.SketchCI.Entities = Me.colToothEntitiesLegacy
                            Else
                                objPart.SketchExtrudeTooth.SketchCI.Entities = Me.colToothEntities(0, blnForDXF)
                            End If
                        Else
                            objPart.SketchExtrudeTooth.SketchCI.Entities = Me.colToothEntities(0, blnForDXF)
                        End If


                        objPart.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & Me.strName
                        ' Only internal gears extrude the tooth cut toward side 2, and every other
                        ' kind uses side 1.
                        If Me.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            objPart.SketchExtrudeTooth.intSideSE = 1
                        ElseIf Me.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            objPart.SketchExtrudeTooth.intSideSE = 2
                        ElseIf Me.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                            objPart.SketchExtrudeTooth.intSideSE = 1
                        Else
                            objPart.SketchExtrudeTooth.intSideSE = 1
                        End If
                    End If
                    ' The straight-tooth path reads objComponentParent from the assembly position,
                    ' while the helical path reads objComponent.
                    Dim objComponentParent
                    objComponentParent = Nothing
                    If Not myAP Is Nothing Then
                        objComponentParent = myAP.objComponentParent
                    End If

                    Dim dblOffsetCorrect As Double
                    If Not objComponentParent Is Nothing Then
                        'multibody part
                        If myAP.intMateType = GearTrax.MateType.Joined_Part_Side_1 Or myAP.intMateType = GearTrax.MateType.Joined_Part_Side_2 Then
                            Dim ci = objComponentParent
                            ' Both mate branches below replace this value. The sign convention
                            ' matches the helical path: side 2 is positive, and side 1 is negative
                            ' with the parent's index 2 hub.
                            dblOffsetCorrect = Me.dblMidPlane + (ci.dblMidPlane / ci.Inch) * Me.Inch
                            If myAP.intMateType = MateType.Joined_Part_Side_2 Then
                                Dim dblHubProjectionSide2 As Double = 0
                                If ci.dblHubDiameterSide(1) > 0 Then dblHubProjectionSide2 = ci.dblHubProjectionSide(1)
                                dblOffsetCorrect = Me.dblMidPlane + (ci.dblMidPlane / ci.Inch) * Me.Inch + (dblHubProjectionSide2 / ci.Inch) * Me.Inch
                            Else
                                Dim dblHubProjectionSide1 As Double = 0
                                If ci.dblHubDiameterSide(2) > 0 Then dblHubProjectionSide1 = ci.dblHubProjectionSide(2)
                                dblOffsetCorrect = -(Me.dblMidPlane + (ci.dblMidPlane / ci.Inch) * Me.Inch + (dblHubProjectionSide1 / ci.Inch) * Me.Inch)
                            End If
                        End If
                    End If
                    objPart.SketchExtrudeTooth.Offset = dblOffsetCorrect
                End If
            End If

            ' This sets the same pattern values as the helical branch, so they hold in both
            ' branches, including the straight rack and the face gear.
            If Me.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                objPart.Pattern.RepeatIncrement = Me.dblCirclePitch / Me.Inch
                objPart.Pattern.dblPatternRadius = 0.05
                objPart.Pattern.PatternType = EntitiesCI.PatternType.Linear
                objPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Top
            Else
                objPart.Pattern.RepeatIncrement = 2 * PI / Me.intNumberOfTeeth
                objPart.Pattern.dblPatternRadius = Me.dblPitchDiameter / 2
                objPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
                objPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            End If



            objPart.Pattern.TeethToPattern = Me.intTeethToPattern

            ' Hubs, bore, keyway and bushing are configured only for external and face gears.
            ' Internal gears and racks leave these features at whatever PartFeaturesALL sets when
            ' it is created.
            If Me.External_Internal_Rack = Spur.ExternalInternalRack.External Then

                ' Each hub profile is built against dblMidPlane, so hub position follows the tooth
                ' mid-plane.
                objPart.HubRevolve1.SketchCI.Entities = Me.colHubRevolveEntities(1, dblMidPlane)
                objPart.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                objPart.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
                objPart.HubRevolve1.Name = "HubRevolve1"
                objPart.HubRevolve1.Degrees = SngRevolveReduction
                ' A positive projection adds the hub as material. A zero or negative projection
                ' turns the same revolve into a cut, which recesses that face.
                If Me.dblHubProjectionSide(1) > 0 Then
                    objPart.HubRevolve1.IsCut = False
                Else
                    objPart.HubRevolve1.IsCut = True
                End If
                objPart.HubRevolve2.SketchCI.Entities = Me.colHubRevolveEntities(2, dblMidPlane)
                objPart.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                objPart.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
                objPart.HubRevolve2.Name = "HubRevolve2"
                objPart.HubRevolve2.Degrees = SngRevolveReduction
                If Me.dblHubProjectionSide(2) > 0 Then
                    objPart.HubRevolve2.IsCut = False
                Else
                    objPart.HubRevolve2.IsCut = True
                End If

                ' The bore cut reuses the base revolve axis, so it depends on the Select above
                ' having set that axis for this kind.
                objPart.TaperBoreRevolve.SketchCI.Entities = Me.colBoreCutRevolveEntities(Me, 0)
                objPart.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                objPart.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
                objPart.TaperBoreRevolve.Axis = objRevolveAxis
                objPart.TaperBoreRevolve.Degrees = SngRevolveReduction
                objPart.TaperBoreRevolve.IsCut = True
                objPart.TaperBoreRevolve.Name = "BoreRevolveCut"

                ' The bore object is copied onto the part alongside the keyway sketch, and the
                ' keyway is always set as a cut on the Front plane.
                objPart.objBore = Formulas.GetChildBoreObject(Me)
                objPart.Keyway.SketchCI.Entities = Me.colKeyway(Me, 0)
                objPart.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                objPart.Keyway.SketchCI.SketchName = "KeywaySketch"
                objPart.Keyway.Name = "Keyway"
                objPart.Keyway.IsCut = True

                objPart.BushingRevolve.SketchCI.Entities = Me.colBushingRevolveEntities(Me)
                objPart.BushingRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                objPart.BushingRevolve.SketchCI.SketchName = "BushingSketch"
                objPart.BushingRevolve.Name = "BushingRevolve"
                objPart.BushingRevolve.IsCut = False
                objPart.BushingRevolve.Degrees = SngRevolveReduction

            Else
                If Me.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                    objPart.HubRevolve1.SketchCI.Entities = Me.colHubRevolveEntities(1, dblMidPlane)
                    objPart.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    objPart.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
                    objPart.HubRevolve1.Name = "HubRevolve1"
                    objPart.HubRevolve1.Degrees = SngRevolveReduction
                    If Me.dblHubProjectionSide(1) > 0 Then
                        objPart.HubRevolve1.IsCut = False
                    Else
                        objPart.HubRevolve1.IsCut = True
                    End If
                    objPart.HubRevolve2.SketchCI.Entities = Me.colHubRevolveEntities(2, dblMidPlane)
                    objPart.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    objPart.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
                    objPart.HubRevolve2.Name = "HubRevolve2"
                    objPart.HubRevolve2.Degrees = SngRevolveReduction
                    If Me.dblHubProjectionSide(2) > 0 Then
                        objPart.HubRevolve2.IsCut = False
                    Else
                        objPart.HubRevolve2.IsCut = True
                    End If

                    objPart.TaperBoreRevolve.SketchCI.Entities = Me.colBoreCutRevolveEntities(Me, 0)
                    objPart.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    objPart.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
                    objPart.TaperBoreRevolve.Axis = objRevolveAxis
                    objPart.TaperBoreRevolve.Degrees = SngRevolveReduction
                    objPart.TaperBoreRevolve.IsCut = True
                    objPart.TaperBoreRevolve.Name = "BoreRevolveCut"

                    objPart.objBore = Formulas.GetChildBoreObject(Me)
                    objPart.Keyway.SketchCI.Entities = Me.colKeyway(Me, 0)
                    objPart.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                    objPart.Keyway.SketchCI.SketchName = "KeywaySketch"
                    objPart.Keyway.Name = "Keyway"
                    objPart.Keyway.IsCut = True

                    objPart.BushingRevolve.SketchCI.Entities = Me.colBushingRevolveEntities(Me)
                    objPart.BushingRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    objPart.BushingRevolve.SketchCI.SketchName = "BushingSketch"
                    objPart.BushingRevolve.Name = "BushingRevolve"
                    objPart.BushingRevolve.IsCut = False
                    objPart.BushingRevolve.Degrees = SngRevolveReduction
                End If


            End If
            ' Joined objects are attached for every gear kind, after all the features have been
            ' filled in.
            objPart.colJoinedObjects = Formulas.GetChildJoinedObjects(Me)

            Return objPart
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMajorDiameterGoNoGo As Double
        Get
            ' The go/no-go major diameter adds the fillet radius to the major diameter. For
            ' example, 2.0 plus 0.02 gives 2.02.
            Return Me.dblMajorDiameter + Me.dblFilletRadius
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intNumberOfTeethGoNoGoSector() As Integer
        Get
            ' The number of sector teeth grows with the tooth count: under 6 gives 1, 6 to 30
            ' gives 2, 31 to 44 gives 3, 45 to 58 gives 4, 59 to 72 gives 5, 73 to 86 gives 6, and
            ' 87 or more gives 7. So 40 teeth gives 3, and 0 or a negative count gives 1.
            Dim intNum As Integer = Me.intNumberOfTeeth
            If intNum < 6 Then
                Return 1
            ElseIf intNum < 31 Then
                Return 2
            ElseIf intNum < 45 Then
                Return 3
            ElseIf intNum < 59 Then
                Return 4
            ElseIf intNum < 73 Then
                Return 5
            ElseIf intNum < 87 Then
                Return 6
            Else
                Return 7
            End If
        End Get
    End Property
    Public Function CalcFullFilletRadius() As Double
        ' Half of the space between teeth at the pitch line is the rack tooth's half-width that
        ' overhangs the pitch line. For example, CP 0.3927 and thickness 0.19635 give 0.09818.
        Dim dblToothExtensionOverPitchLine As Double = (Me.dblCirclePitch - Me.dblToothThickness) / 2
        Dim dblRackDedendum As Double = Me.dblDedendum
        Dim dblPressureAngle As Double = Me.dblNormalPressureAngle

        ' The flank's run over the dedendum is subtracted. Dedendum 0.15625 at 20 degrees gives
        ' 0.05687, which leaves 0.04130. A larger dedendum can make this negative, and the radius
        ' then comes out negative too.
        Dim dblRackProjectionOnPressAngle As Double = dblToothExtensionOverPitchLine - dblRackDedendum * Tan(dblPressureAngle * Math.PI / 180)
        ' Dividing by the tangent of half the angle between the flank and the root line gives the
        ' fillet radius. Continuing the example, (90 - 20) / 2 = 35 degrees, and 0.04130 / 0.70021
        ' gives 0.0590.
        Dim dblFilletRadius As Double = dblRackProjectionOnPressAngle / Tan((90 - dblPressureAngle) / 2 * Math.PI / 180)

        Return dblFilletRadius
    End Function

    <Browsable(False)>
    Public Property colRackBaseEntities() As Collection
        Get
            ' Any kind other than a rack gets Nothing, so callers must handle a null collection.
            If Me.External_Internal_Rack <> Spur.ExternalInternalRack.Rack Then Return Nothing
            Dim sngRevolveReduction As Single

            sngRevolveReduction = Inch


            Dim dblStartY As Double
            Dim dblEndY As Double
            Dim dblEndX As Double
            Dim dblStartX As Double
            Dim objLine As LineCI
            Dim myEntities As Collection
            objLine = New LineCI
            myEntities = New Collection

            ' Despite their names, the Start/End Y values are used as X coordinates and the
            ' Start/End X values as Y coordinates. The outline spans X from minus the addendum to
            ' dblPitchDepthRack.
            dblStartY = -dblAddendum
            dblStartX = dblCirclePitch / 2
            dblEndX = Me.dblPitchDepthRack
            ' The rack runs from half a pitch above 0 down to (N - 0.5) pitches below it. For
            ' example, 10 teeth at a pitch of 0.5 run from 0.25 to -4.75, which is 5.0 in total.
            dblEndY = -dblCirclePitch * (Me.intNumberOfTeeth - 0.5)

            myEntities.Add(New LineCI)
            ' Collection is 1-based, so Item(Count) is the line just added, and the coordinates
            ' are set on that entry.
            objLine = myEntities.Item(myEntities.Count)
            objLine.Xs = dblStartY
            objLine.Ys = dblStartX
            objLine.Xe = dblStartY
            objLine.Ye = dblEndY
            objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            objLine.DimensionPartner(0) = 0

            ' The four lines run in order (left edge, bottom, right edge, top), each starting
            ' where the previous one ended, so the outline closes into a rectangle.
            myEntities.Add(New LineCI)
            objLine = myEntities.Item(myEntities.Count)
            objLine.Xs = dblStartY
            objLine.Ys = dblEndY
            objLine.Xe = dblEndX
            objLine.Ye = dblEndY
            objLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
            objLine.DimensionPartner(0) = 0

            myEntities.Add(New LineCI)
            objLine = myEntities.Item(myEntities.Count)
            objLine.Xs = dblEndX
            objLine.Ys = dblEndY
            objLine.Xe = dblEndX
            objLine.Ye = dblStartX
            objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            objLine.DimensionPartner(0) = 0

            myEntities.Add(New LineCI)
            objLine = myEntities.Item(myEntities.Count)
            objLine.Xs = dblEndX
            objLine.Ys = dblStartX
            objLine.Xe = dblStartY
            objLine.Ye = dblStartX
            objLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
            objLine.DimensionPartner(0) = 0

            Return myEntities


        End Get
        Set(ByVal value As Collection)
            ' The getter builds a new collection on every read and does not return this stored
            ' value.
            m_colRackBaseEntities = value

        End Set
    End Property

End Class
