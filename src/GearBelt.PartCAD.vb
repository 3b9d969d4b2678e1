' Builds a CAD feature description of a toothed belt pulley as a PartFeaturesALL object, which is
' rebuilt on every read of the property. It sets up a full-turn revolved base body and a tooth cut
' that is extruded and repeated in a circular pattern. It then adds hub revolves on both sides, a
' bore revolve cut, an auxiliary sketch, a keyway and a bore object, all taken from this
' instance's pitch, tooth count, widths, mid-plane and hub projections. When an assembly position
' names a joined mating part, the tooth cut is shifted by an offset computed from both parts'
' mid-planes.
Imports CoreComponents.Support
Imports CoreComponents.Directives
Imports CoreComponents

Partial Public Class GearBelt
    Inherits GearTrax.HubBore

#Region " Public Properties "

    ''' <summary>
    ''' myAP may be Nothing, which leaves the tooth cut offset at zero, and blnForDXF is passed only
    ''' to the tooth profile builders.
    ''' </summary>
    Public ReadOnly Property PartCAD(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            ' One sweep angle is shared by the base, both hub revolves and the bore revolve, so
            ' all of them are full 360-degree turns.
            Dim sngDegrees As Single = 360

            Dim objPart As New PartFeaturesALL
            objPart.Units = Inch
            objPart.PartName = strName

            ' A fixed construction line from (0,0) to (1,0) serves as the revolve axis, and the
            ' same object is reused for the bore revolve below.
            Dim objAxis As New LineCI
            objAxis.Xs = 0
            objAxis.Ys = 0
            objAxis.Xe = 1
            objAxis.Ye = 0
            objAxis.Construction = True
            objAxis.Restraint(0) = EntitiesCI.Restraints.Fixed

            objPart.SketchRevolveBase.Axis = objAxis
            objPart.SketchRevolveBase.Name = Belt_Pitch.ToString & ", " & Belt_Width.ToString
            objPart.SketchRevolveBase.Degrees = sngDegrees
            objPart.SketchRevolveBase.IsCut = False
            objPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            objPart.SketchRevolveBase.SketchCI.Entities = colRevolveGearBelt
            objPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            ' Each pitch has a tooth-count threshold: below it the tooth is drawn with lines and
            ' arcs, and at or above it with a spline. For example, an XL pulley with 11 teeth uses
            ' lines and arcs, while one with 12 uses the spline. Any pitch not listed here always
            ' uses the spline.
            Select Case Belt_Pitch

                Case BeltPitch.XL_Pitch_0_200in

                    If intNumberOfTeeth < 12 Then
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesByLinesArcs(blnForDXF)
                    Else
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesBySpline(blnForDXF)
                    End If

                Case BeltPitch.MXL_Pitch_0_080in

                    If intNumberOfTeeth < 10 Then
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesByLinesArcs(blnForDXF)
                    Else
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesBySpline(blnForDXF)
                    End If

                Case BeltPitch.XXL_Pitch_0_0816in

                    If intNumberOfTeeth < 17 Then
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesByLinesArcs(blnForDXF)
                    Else
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesBySpline(blnForDXF)
                    End If

                Case BeltPitch.L_Pitch_0_375in

                    If intNumberOfTeeth < 19 Then
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesByLinesArcs(blnForDXF)
                    Else
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesBySpline(blnForDXF)
                    End If

                Case BeltPitch.H_Pitch_0_500in

                    If intNumberOfTeeth < 28 Then
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesByLinesArcs(blnForDXF)
                    Else
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesBySpline(blnForDXF)
                    End If

                Case BeltPitch.XH_Pitch_0_875in

                    If intNumberOfTeeth < 18 Then
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesByLinesArcs(blnForDXF)
                    Else
                        objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesBySpline(blnForDXF)
                    End If

                Case Else

                    objPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntitiesBySpline(blnForDXF)

            End Select

            objPart.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
            objPart.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            objPart.SketchExtrudeTooth.IsCut = True

            ' Sets the two cut depths from the flange style. A single cast flange uses half the
            ' tooth width one way and the mid-plane the other. No flange uses the mid-plane both
            ' ways. Any other style uses half the tooth width both ways, so a 0.5 tooth width
            ' gives 0.25 on each side.
            If Flange_Creation = FlangeCreation.Single_Cast_Flange Then
                objPart.SketchExtrudeTooth.Depth1 = dblToothWidth / 2
                objPart.SketchExtrudeTooth.Depth2 = dblMidPlane
            ElseIf Flange_Creation = FlangeCreation.No_Flange Then
                objPart.SketchExtrudeTooth.Depth1 = dblMidPlane
                objPart.SketchExtrudeTooth.Depth2 = dblMidPlane
            Else
                objPart.SketchExtrudeTooth.Depth1 = dblToothWidth / 2
                objPart.SketchExtrudeTooth.Depth2 = dblToothWidth / 2
            End If

            objPart.SketchExtrudeTooth.intSideSE = 1

            ' The component is late-bound as Object, so the dblMidPlane and Inch lookups below
            ' resolve at run time.
            Dim objComponent As Object = Nothing
            If myAP IsNot Nothing Then objComponent = myAP.objComponent

            Dim dblOffset As Double
            If objComponent IsNot Nothing Then
                If myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2 Then
                    Dim objMatingPart As Object = objComponent
                    ' The mating part's mid-plane is converted into this part's units by dividing
                    ' by its Inch and multiplying by this part's Inch. For example, an own
                    ' mid-plane of 0.3 and a mating value of 10 with Inch 25.4, against an own
                    ' Inch of 1, gives 0.3 + 10/25.4 ≈ 0.694. Side 2 negates the result, and other
                    ' mate types keep the offset at zero.
                    dblOffset = dblMidPlane + objMatingPart.dblMidPlane / objMatingPart.Inch * Inch
                    If myAP.intMateType = MateType.Joined_Part_Side_2 Then dblOffset = -dblOffset
                End If
            End If

            objPart.SketchExtrudeTooth.Offset = dblOffset
            objPart.SketchExtrudeTooth.Name = "ToothExtrudeCut" & strName

            objPart.Pattern.Name = "Tooth Pattern, " & intNumberOfTeeth.ToString
            objPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            ' The increment is in radians, one tooth spacing, so 20 teeth give 2π/20 ≈ 0.314.
            objPart.Pattern.RepeatIncrement = 2 * Math.PI / intNumberOfTeeth
            ' The pattern is centred on the pitch circle, at half the pitch diameter.
            objPart.Pattern.dblPatternRadius = dblPitchDiameter / 2
            objPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
            ' The number of patterned teeth comes from its own field, separate from
            ' intNumberOfTeeth used in the increment above.
            objPart.Pattern.TeethToPattern = intTeethToPattern

            ' The side-1 hub profile is built from this instance's mid-plane, and no axis is
            ' assigned to the hub revolves here.
            objPart.HubRevolve1.SketchCI.Entities = colHubRevolveEntities(1, dblMidPlane)
            objPart.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            objPart.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
            objPart.HubRevolve1.Name = "HubRevolve1"
            objPart.HubRevolve1.Degrees = sngDegrees
            ' A side-1 hub projection of zero or less turns this hub revolve into a cut instead of
            ' added material.
            If Me.dblHubProjectionSide(1) > 0 Then
                objPart.HubRevolve1.IsCut = False
            Else
                objPart.HubRevolve1.IsCut = True
            End If

            objPart.HubRevolve2.SketchCI.Entities = colHubRevolveEntities(2, dblMidPlane)
            objPart.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            objPart.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
            objPart.HubRevolve2.Name = "HubRevolve2"
            objPart.HubRevolve2.Degrees = sngDegrees
            ' Side 2 follows the same rule as side 1: a positive projection adds material and
            ' anything else cuts.
            If Me.dblHubProjectionSide(2) > 0 Then
                objPart.HubRevolve2.IsCut = False
            Else
                objPart.HubRevolve2.IsCut = True
            End If

            ' The bore cut profile is built from this instance and reuses the shared fixed axis,
            ' so it turns about the same line as the base body.
            objPart.TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
            objPart.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            objPart.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            objPart.TaperBoreRevolve.Axis = objAxis
            objPart.TaperBoreRevolve.Degrees = sngDegrees
            objPart.TaperBoreRevolve.IsCut = True
            objPart.TaperBoreRevolve.Name = "BoreRevolveCut"

            ' The auxiliary sketch is carried with both depths at zero, so it adds no extruded
            ' volume.
            objPart.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            objPart.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            objPart.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            objPart.AuxiliarySketch.Depth1 = 0
            objPart.AuxiliarySketch.Depth2 = 0

            ' The keyway is a cut on the front plane, the same plane as the tooth sketch, and no
            ' depth is set for it here.
            objPart.Keyway.SketchCI.Entities = colKeyway(Me, 0)
            objPart.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            objPart.Keyway.SketchCI.SketchName = "KeywaySketch"
            objPart.Keyway.Name = "Keyway"
            objPart.Keyway.IsCut = True

            objPart.objBore = Formulas.GetChildBoreObject(Me)

            ' A new part object is returned on every Get, so later edits to it do not affect this
            ' pulley or later reads.
            Return objPart
        End Get
    End Property

#End Region 'Public Properties

End Class
