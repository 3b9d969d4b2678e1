' Pushes recalculated internal-spline and spur-gear geometry from the in-memory part models back
' into the open SolidWorks part held in objCadEditPart, by setting dimension SystemValues,
' redefining tooth reference planes, and wiping and redrawing tooth sketches. Every method scales
' model-unit lengths to meters with 0.0254 divided by an Inch value, and branches on blnLegacy
' between parts whose features carry fixed names built from the passed name and older parts whose
' feature names are read from, and written back to, custom properties. A renamed feature has its
' new name stored in its custom property straight away, because later calls find that feature only
' through the property. The tooth-sketch methods add mySpurRevising to colGears before
' CreateToothEntitiesOnly redraws the sketch, then call frmGearTrax.colGearsRedo. An empty string
' return means the update ran.
Imports SwConst
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Updates the revolved blank of an internal spline from the fourth entity (index 3) of the
    ''' part's revolve sketch. Returns "" after rebuilding and clearing the selection, or "False"
    ''' when anything in the outer Try throws, in which case neither the rebuild nor the selection
    ''' clearing happens.
    ''' </summary>
    Public Function UpdateSplineINTBase(ByVal objPartCI As Object, ByVal strSketchName As String) As String
        ' SystemValue is in meters, so model lengths are multiplied by 0.0254 / Inch, Inch being
        ' model units per inch: with Inch = 1 a length of 2 becomes 0.0508 m.
        Dim myFactor As Double = 0.0254 / objPartCI.Inch
        Dim blnSelected, blnDone As Boolean
        Try
            ' The entity is taken by fixed position; if another entity type sits at index 3 the
            ' cast throws and the method returns "False".
            With CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(3), LineCI)
                If Not blnLegacy Then
                    ' Side values pass through Abs, but the two radii are passed with their sign
                    ' as stored in the line.
                    objCadEditPart.Parameter("Side1@" & strSketchName).SystemValue = Math.Abs(.Xs * myFactor)
                    objCadEditPart.Parameter("Side2@" & strSketchName).SystemValue = Math.Abs(.Xe * myFactor)
                    objCadEditPart.Parameter("BlankRadius@" & strSketchName).SystemValue = .Ys * myFactor
                    objCadEditPart.Parameter("MinorRadius@" & strSketchName).SystemValue = .Ye * myFactor
                Else ' Initial Design
                    Dim dblD As Double
                    Dim myBlankDiameter As Object = objCadEditPart.Parameter("Spline OD@Spline-BaseSketch")
                    ' Blank diameter is twice the line's start Y; if it falls below the largest
                    ' major diameter it is raised to that maximum plus one inch in model units and
                    ' stored on the spline. Example: Ys 1.2, major max 2.5, Inch 1 gives dblD 3.5,
                    ' written as 0.0889 m.
                    dblD = .Ys * 2
                    If dblD < mySplineINT.dblMajorDiameterMax Then
                        dblD = mySplineINT.dblMajorDiameterMax + mySplineINT.Inch
                        mySplineINT.dblBlankDiameter = dblD
                    End If
                    myBlankDiameter.SystemValue = Math.Abs(dblD * myFactor)
                    ' The fifth entity (index 4) supplies the minor radius; any failure here is
                    ' swallowed so the face width and rename below still run.
                    Try
                        Dim myMinorLine As LineCI = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(4)
                        Dim myBaseDiameter As Object = objCadEditPart.Parameter("Minor Diameter@Spline-BaseSketch")
                        myBaseDiameter.SystemValue = Math.Abs(myMinorLine.Ys * myFactor * 2)
                    Catch ex As Exception
                        ' Minor Diameter is controlled by an equation
                    End Try
                    objCadEditPart.CustomInfo("Minor Diameter") = mySplineINT.Diameter_Minor_Minimum
                    Dim myBaseFeatureName As String = objCadEditPart.CustomInfo("BaseFeatureName") ' This will tell me which feature to modify 
                    ' Face width goes into D1 of the feature named by the custom property; a wrong
                    ' or empty name only makes this Try fail silently.
                    Dim myFaceWidth As Double = objPartCI.dblFaceWidth
                    Try
                        objCadEditPart.Parameter("D1@" & myBaseFeatureName).SystemValue = myFaceWidth * myFactor
                    Catch ex As Exception
                        ' Calculation Error / Can not be determined
                    End Try
                    ' Renames the base feature to a pitch summary such as "10 Diametral Pitch, 2.5
                    ' P.D." by selecting it and applying SelectedFeatureProperties, then records
                    ' that name so the next update can select the feature again.
                    Dim myNewName As String = mySplineINT.Pitch_Diametral & " Diametral Pitch, " & mySplineINT.Diameter_Pitch & " P.D."
                    objCadEditPart.Extension.SelectByID2(myBaseFeatureName, "BODYFEATURE", 0, 0, 0, True, 0, Nothing, 1)
                    blnSelected = objCadEditPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, True, False, myNewName)
                    objCadEditPart.CustomInfo("BaseFeatureName") = myNewName
                    objCadEditPart.CustomInfo("Internal Spline Length") = mySplineINT.Face_Width
                End If
            End With
        Catch ex As Exception
            Return CStr(False)
        End Try
        ' One rebuild applies every dimension change made above; the selection is then cleared so
        ' the appended selections used for renaming do not carry into later calls.
        blnDone = objCadEditPart.EditRebuild3
        objCadEditPart.ClearSelection2(True)
        Return ""
    End Function


    ''' <summary>
    ''' Spur counterpart of UpdateSplineINTBase, reading the third entity (index 2) of the revolve
    ''' sketch with the same return values. Dimension edits are gated by chkSpurUpdateBase, but in
    ''' the legacy branch the rename runs whether or not the box is checked.
    ''' </summary>
    Public Function UpdateSpurBase(ByVal objPartCI As Object, ByVal myName As String) As String
        Dim myFactor As Double = 0.0254 / objPartCI.Inch
        Dim blnSelected, blnDone As Boolean
        Try
            With CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2), LineCI)
                If Not blnLegacy Then
                    ' Non-legacy dimensions live in a sketch named "SketchRevolve" plus myName, so
                    ' myName must match the suffix used when the part was built.
                    If chkSpurUpdateBase.Checked Then
                        objCadEditPart.Parameter("Side1@SketchRevolve" & myName).SystemValue = Math.Abs(.Xs * myFactor)
                        objCadEditPart.Parameter("Side2@SketchRevolve" & myName).SystemValue = Math.Abs(.Xe * myFactor)
                        objCadEditPart.Parameter("OutsideRadius@SketchRevolve" & myName).SystemValue = .Ys * myFactor
                    End If
                Else
                    ' External and internal gears both get the blank diameter as 2 × Ys; only
                    ' internal gears also set D2 from the root line at index 4 and record the
                    ' minor diameter. Any other External_Internal_Rack value leaves both diameters
                    ' untouched.
                    If objPartCI.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                        If chkSpurUpdateBase.Checked Then
                            Dim myBlankDiameter As Object = objCadEditPart.Parameter("D1@Gear-BaseSketch")
                            myBlankDiameter.SystemValue = Math.Abs(.Ys * myFactor * 2)
                        End If
                    ElseIf objPartCI.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        If chkSpurUpdateBase.Checked Then
                            Dim myBlankDiameter As Object = objCadEditPart.Parameter("D1@Gear-BaseSketch")
                            myBlankDiameter.SystemValue = Math.Abs(.Ys * myFactor * 2)
                            Try
                                Dim myRootLine As LineCI = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(4)
                                Dim myBaseDiameter As Object = objCadEditPart.Parameter("D2@Gear-BaseSketch")
                                myBaseDiameter.SystemValue = Math.Abs(myRootLine.Ys * myFactor * 2)
                                objCadEditPart.CustomInfo("Minor Diameter") = mySpurRevising.Diameter_Minor.ToString
                            Catch ex As Exception
                                ' Minor Diameter is controlled by an equation
                            End Try
                        End If
                    End If

                    Dim myBaseFeatureName As String = objCadEditPart.CustomInfo("BaseFeatureName") ' This will tell me which feature to modify 
                    ' Face width and the GearFaceWidth property are only written when the checkbox
                    ' is on; a failed D1 lookup is ignored.
                    If chkSpurUpdateBase.Checked Then
                        Dim myFaceWidth As Double = objPartCI.dblFaceWidth
                        Try
                            objCadEditPart.Parameter("D1@" & myBaseFeatureName).SystemValue = myFaceWidth * myFactor
                        Catch ex As Exception
                            'Calculation Error not applicable
                        End Try
                        objCadEditPart.CustomInfo("GearFaceWidth") = mySpurRevising.Face_Width
                    End If
                    ' The new name comes from mySpurRevising's normal pitch values, not from
                    ' objPartCI, and is saved to BaseFeatureName so the next call selects the
                    ' renamed feature.
                    Dim myNewName As String = mySpurRevising.Pitch_Diametral_Normal & " Diametral Pitch, " & mySpurRevising.Diameter_Pitch_Normal & " P.D."
                    objCadEditPart.Extension.SelectByID2(myBaseFeatureName, "BODYFEATURE", 0, 0, 0, True, 0, Nothing, 1)
                    blnSelected = objCadEditPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, True, False, myNewName)
                    objCadEditPart.CustomInfo("BaseFeatureName") = myNewName
                End If
            End With
        Catch ex As Exception
            Return CStr(False)
        End Try
        blnDone = objCadEditPart.EditRebuild3
        objCadEditPart.ClearSelection2(True)
        Return ""
    End Function

    ''' <summary>
    ''' Sets the two-direction depths of the tooth extrude cut from the part's face width and
    ''' returns "" on every path.
    ''' </summary>
    Public Function UpdateSpurToothExtrusion(ByVal objPartCI As Object, ByVal myName As String) As String
        ' Non-legacy parts split the width across D1 and D2 so the cut totals the face width:
        ' width 1 inch gives 0.5 each, 0.0127 m. The legacy branch multiplies by 2, so each
        ' direction there gets the full width, 0.0254 m.
        Dim myFaceWidth As Double = objPartCI.dblFaceWidth / 2 ' is half of the face width to go both directions
        Dim myFactor As Double = 0.0254 / objPartCI.Inch
        Dim blnSelected As Boolean
        If Not blnLegacy Then
            If chkSpurUpdateToothExtrusion.Checked Then
                Try
                    objCadEditPart.Parameter("D1@ToothExtrudeCut" & myName).SystemValue = myFaceWidth * myFactor
                    objCadEditPart.Parameter("D2@ToothExtrudeCut" & myName).SystemValue = myFaceWidth * myFactor
                Catch ex As Exception
                    ' Feature not named corectly
                End Try
            End If
        Else
            Dim myToothExtrudeFeatureName As String
            Try
                ' If the extrusion name property cannot be read, the method returns without
                ' changing anything.
                myToothExtrudeFeatureName = objCadEditPart.CustomInfo("ToothExtrusionName")
            Catch ex As Exception
                Return ""
            End Try
            Try
                objCadEditPart.Parameter("D1@" & myToothExtrudeFeatureName).SystemValue = myFaceWidth * myFactor * 2
                objCadEditPart.Parameter("D2@" & myToothExtrudeFeatureName).SystemValue = myFaceWidth * myFactor * 2
            Catch ex As Exception
                'Calculation Error not a concern
            End Try
            objCadEditPart.Extension.SelectByID2(myToothExtrudeFeatureName, "BODYFEATURE", 0, 0, 0, True, 0, Nothing, 1)
            ' The tooth cut is renamed after the gear standard and the name stored back in
            ' ToothExtrusionName, the same way BaseFeatureName is kept.
            Dim myNewName As String = "Tooth-Cut, " & mySpurRevising.Gear_Standard.ToString
            blnSelected = objCadEditPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, True, False, myNewName)
            objCadEditPart.CustomInfo("ToothExtrusionName") = myNewName
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Moves the crowning reference plane "ToothPlane" plus (intIndex − 1) to the loft station
    ''' value at the same zero-based index; intIndex 3 updates ToothPlane2 from SketchLoftTooth(2).
    ''' The objCadEditPart parameter hides the form-level field of that name. Returns "" even when
    ''' the plane is not found.
    ''' </summary>
    Public Overloads Function UpdateSpurToothSketchPlaneCrowning(ByVal objCadEditPart As Object, ByVal objPartCI As Spur, ByVal myName As String, ByVal intIndex As Int16)
        Dim strPlaneName As String = "ToothPlane" & (intIndex - 1).ToString
        Dim blnSelected As Boolean, objSketchItem As Object, objSketchItems As Object
        Dim myDoc As SldWorks.ModelDoc2

        objSketchItem = New Object
        objSketchItems = New Object
        myDoc = objCadEditPart
        Dim mySelMgr As Object = myDoc.SelectionManager
        objCAD.ActiveDoc.ActiveView.FrameState = 1  ' 1 - Normal window

        ' Selected without appending (False), so GetSelectedObject5(1) below returns this plane
        ' and nothing else.
        blnSelected = myDoc.Extension.SelectByID2(strPlaneName, "PLANE", 0, 0, 0, False, 0, Nothing, 1)
        If blnSelected Then
            Dim swFeature As SldWorks.Feature = mySelMgr.GetSelectedObject5(1)
            Dim myRefPlane As SldWorks.RefPlaneFeatureData = swFeature.GetDefinition
            ' AccessSelections opens the plane definition for editing and ModifyDefinition commits
            ' it; Abs means only the offset's size is written, never its sign.
            myRefPlane.AccessSelections(myDoc, Nothing)
            Dim myCmPart As PartFeaturesALL = objPartCI.PartCAD(Nothing, False)
            ' The factor uses mySpurRevising.Inch, not the Inch of objPartCI.
            Dim myFactor As Double = 0.0254 / mySpurRevising.Inch
            myRefPlane.Distance = Math.Abs(myCmPart.SketchLoftTooth(intIndex - 1) * myFactor)
            swFeature.ModifyDefinition(myRefPlane, myDoc, Nothing)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds crowning tooth sketch "ToothSketch" plus intIndex by deleting all its segments and
    ''' redrawing them with CreateToothEntitiesOnly at zero-based index intIndex − 1, so
    ''' ToothSketch1 pairs with ToothPlane0. Returns a message if the sketch cannot be opened, else
    ''' "".
    ''' </summary>
    Public Overloads Function UpdateSpurToothSketchCrowning(ByVal objPartCI As Object, ByVal myName As String, ByVal intIndex As Int16)
        Dim strSketchName As String = "ToothSketch" & intIndex.ToString
        Dim mySketch As SldWorks.Sketch
        Dim mySketchMan As SldWorks.SketchManager
        Dim mySketchText As SldWorks.SketchText
        Dim objSketchItem, objSketchItems As Object, swSketchSegment As SldWorks.SketchSegment
        Dim swSketchSpline As SldWorks.SketchSpline = Nothing
        Dim swSketchArc As SldWorks.SketchArc = Nothing
        Dim strArc As Short = 0, strLine As Short = 0, strSpline As Short = 0
        Dim myFactor As Double = 0.0254 / mySpurRevising.Inch
        Dim myDoc As SldWorks.ModelDoc2, mySelMgr
        Dim mySelData As Object = Nothing
        Dim mySketchSegmentsCol As New Collection
        Dim strIt As Short

        objSketchItem = New Object
        objSketchItems = New Object
        myDoc = objCadEditPart
        mySelMgr = objCadEditPart.SelectionManager
        objCAD.ActiveDoc.ActiveView.FrameState = 1  ' 1 - Normal window

        myDoc.ActivateSelectedFeature()
        myDoc.ClearSelection2(True)
        mySketchMan = objCadEditPart.SketchManager
        ' Selecting the sketch and calling InsertSketch(False) opens it for editing; the second
        ' InsertSketch near the end closes it. GetActiveSketch2 returns Nothing when the sketch
        ' did not open.
        myDoc.Extension.SelectByID2(strSketchName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)
        mySketchMan.InsertSketch(False)
        'Get sketch element
        mySketch = myDoc.GetActiveSketch2()
        If mySketch Is Nothing Then
            Return "Could not update the tooth sketch"
        Else
            ' Every segment, construction geometry included, goes into the collection for
            ' deletion; the construction flag only affects the per-type counters.
            objSketchItems = mySketch.GetSketchSegments
            If Not objSketchItems Is Nothing Then
                For Each objSketchItem In objSketchItems
                    swSketchSegment = CType(objSketchItem, SldWorks.SketchSegment)
                    mySketchSegmentsCol.Add(swSketchSegment)
                    Select Case CType(swSketchSegment, SldWorks.ISketchSegment).GetType
                        Case swSketchSegments_e.swSketchTEXT
                            mySketchText = CType(swSketchSegment, SldWorks.SketchText)
                            Debug.Print("Sketch text = " & mySketchText.Text)
                        Case swSketchSegments_e.swSketchLINE
                            Debug.Print("Sketch line")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                        Case swSketchSegments_e.swSketchELLIPSE
                            Debug.Print("Sketch ellipse")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                        Case swSketchSegments_e.swSketchARC
                            Debug.Print("Sketch arc")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strArc = strArc + 1
                                swSketchArc = CType(swSketchSegment, SldWorks.SketchArc)
                            End If
                        Case swSketchSegments_e.swSketchPARABOLA
                            Debug.Print("Sketch parabola")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                        Case swSketchSegments_e.swSketchSPLINE
                            Debug.Print("Sketch spline")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strSpline = strSpline + 1
                                swSketchSpline = CType(swSketchSegment, SldWorks.SketchSpline)
                            End If
                        Case Else
                            Debug.Print("<unknown>")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                    End Select
                Next
            End If
            ' All collected segments are appended to one selection and deleted together, leaving
            ' an empty sketch for the redraw; an empty sketch skips the delete.
            If mySketchSegmentsCol.Count > 0 Then
                objCadEditPart.ClearSelection2(True)
                For Each swObj As Object In mySketchSegmentsCol
                    swObj.Select(True)
                Next
                myDoc.EditDelete()
            End If
        End If
        ' Both creation flags are raised before recalculating and drawing; blnCreatingModel is
        ' lowered at the end, while CreatingNewComponent is left set.
        CreatingNewComponent = True
        frmGearTrax.blnCreatingModel = True
        RecalculateALL_Edit()
        ' mySpurRevising is named and added to colGears before the draw, and colGearsRedo is
        ' called only after the rebuild.
        mySpurRevising.strName = myName
        Call colGears.Add(mySpurRevising)
        ' Unlike UpdateSpurToothSketch, this call passes the station index intIndex − 1 and True
        ' as the fourth argument.
        strIt = CreateToothEntitiesOnly(mySpurRevising, intIndex - 1, strSketchName, True, False)
        ' Closes the sketch opened above, then rebuilds so the new tooth profile drives the
        ' downstream features.
        mySketchMan.InsertSketch(False)
        objCadEditPart.EditRebuild3()
        Call frmGearTrax.colGearsRedo()
        frmGearTrax.blnCreatingModel = False
        Return ""
    End Function

    ''' <summary>
    ''' Wipes and redraws the standard tooth sketch at station 0, doing nothing unless
    ''' chkSpurUpdateToothSketch is checked. Non-legacy parts name the sketch "SketchTooth" plus
    ''' myName, while legacy parts pass the full sketch name as myName.
    ''' </summary>
    Public Function UpdateSpurToothSketch(ByVal objPartCI As Object, ByVal myName As String)
        If chkSpurUpdateToothSketch.Checked = False Then Return ""
        Dim mySketch As SldWorks.Sketch
        Dim mySketchMan As SldWorks.SketchManager
        Dim mySketchText As SldWorks.SketchText
        Dim objSketchItem, objSketchItems As Object, swSketchSegment As SldWorks.SketchSegment
        Dim swSketchSpline As SldWorks.SketchSpline = Nothing
        Dim swSketchArc As SldWorks.SketchArc = Nothing
        Dim strArc As Short = 0, strLine As Short = 0, strSpline As Short = 0
        Dim myFactor As Double = 0.0254 / mySpurRevising.Inch
        Dim myDoc As SldWorks.ModelDoc2, mySelMgr
        Dim mySelData As Object = Nothing
        Dim mySketchSegmentsCol As New Collection
        Dim strIt As Short

        Try
            ' Reading SelectionManager throws if objCadEditPart holds no document, and the method
            ' then returns "" without touching anything.
            mySelMgr = objCadEditPart.SelectionManager
        Catch ex As Exception
            Return ""
        End Try
        objSketchItem = New Object
        objSketchItems = New Object
        myDoc = objCadEditPart
        objCAD.ActiveDoc.ActiveView.FrameState = 1  ' 1 - Normal window

        myDoc.ActivateSelectedFeature()
        myDoc.ClearSelection2(True)
        mySketchMan = objCadEditPart.SketchManager
        If Not blnLegacy Then
            myDoc.Extension.SelectByID2("SketchTooth" & myName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)
        Else
            myDoc.Extension.SelectByID2(myName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)
        End If
        mySketchMan.InsertSketch(False)
        'Get sketch element
        mySketch = myDoc.GetActiveSketch2()
        ' The open, collect and delete steps match UpdateSpurToothSketchCrowning, so edits to one
        ' usually belong in both.
        If mySketch Is Nothing Then
            Return "Could not update the tooth sketch"
        Else
            objSketchItems = mySketch.GetSketchSegments
            If Not objSketchItems Is Nothing Then
                For Each objSketchItem In objSketchItems
                    swSketchSegment = CType(objSketchItem, SldWorks.SketchSegment)
                    mySketchSegmentsCol.Add(swSketchSegment)
                    Select Case CType(swSketchSegment, SldWorks.ISketchSegment).GetType
                        Case swSketchSegments_e.swSketchTEXT
                            mySketchText = CType(swSketchSegment, SldWorks.SketchText)
                            Debug.Print("Sketch text = " & mySketchText.Text)
                        Case swSketchSegments_e.swSketchLINE
                            Debug.Print("Sketch line")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                        Case swSketchSegments_e.swSketchELLIPSE
                            Debug.Print("Sketch ellipse")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                        Case swSketchSegments_e.swSketchARC
                            Debug.Print("Sketch arc")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strArc = strArc + 1
                                swSketchArc = CType(swSketchSegment, SldWorks.SketchArc)
                            End If
                        Case swSketchSegments_e.swSketchPARABOLA
                            Debug.Print("Sketch parabola")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                        Case swSketchSegments_e.swSketchSPLINE
                            Debug.Print("Sketch spline")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strSpline = strSpline + 1
                                swSketchSpline = CType(swSketchSegment, SldWorks.SketchSpline)
                            End If
                        Case Else
                            Debug.Print("<unknown>")
                            If Not swSketchSegment.ConstructionGeometry Then
                                strLine = strLine + 1
                            End If
                    End Select
                Next
            End If
            If mySketchSegmentsCol.Count > 0 Then
                objCadEditPart.ClearSelection2(True)
                For Each swObj As Object In mySketchSegmentsCol
                    swObj.Select(True)
                Next
                myDoc.EditDelete()
            End If
        End If
        ' Non-legacy parts get strName set before mySpurRevising joins colGears; the legacy branch
        ' adds it with whatever name it already carries.
        CreatingNewComponent = True
        If Not blnLegacy Then
            mySpurRevising.strName = myName
            Call colGears.Add(mySpurRevising)
            strIt = CreateToothEntitiesOnly(mySpurRevising, 0, "SketchTooth" & myName, False, False)
        Else
            colGears.Add(mySpurRevising)
            strIt = CreateToothEntitiesOnly(mySpurRevising, 0, myName, False, False)
            ' The legacy sketch is renamed to show the backlash, and the name is kept in
            ' ToothSketchName like the base and extrusion names.
            CObj(mySketch).name = "Tooth-Sketch; Backlash: " & mySpurRevising.Backlash
            objCadEditPart.CustomInfo("ToothSketchName") = CObj(mySketch).name
        End If
        ' colGearsRedo runs after the redraw in both branches, once mySpurRevising has been added
        ' to colGears.
        Call frmGearTrax.colGearsRedo()
        Return ""
    End Function

End Class
