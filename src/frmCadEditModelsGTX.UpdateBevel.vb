' Pushes a recomputed bevel gear design into the part open in SolidWorks (objCadEditPart).
' UpdateBevel picks the pinion or the gear data set and then works in a fixed order. It
' redimensions or redraws the revolved base sketch, redraws each tooth profile sketch after moving
' its plane, resets the circular tooth pattern, and updates the auxiliary sketches, bore and
' keyway, then does a final rebuild and ReDoComments. Each helper selects a named sketch, opens it
' with InsertSketch and reads it with GetActiveSketch2, so feature names such as ToothSketchN,
' PatternBevel01 and BoreRevolveSketch must exist in the part. Lengths are scaled to metres by
' 0.0254 divided by the data's Inch value, and angles are converted to radians, before they are
' written as SystemValue.
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the strReply of the last step that ran. In the legacy case no step runs, strReply
    ''' stays empty, and only the rebuild and ReDoComments happen.
    ''' </summary>
    Public Function UpdateBevel()

        Dim strReply As String = ""

        ' The count is taken before any sketch is touched, so the number of tooth sketches follows
        ' the part's feature tree, not the recomputed data.
        Dim intNumOFLostsketches As Short = GetCadNumberOfLoftedToothSketches()

        ' blnLegacy is checked first and wins over blnBevelPinionActive; its branch does nothing.
        If blnLegacy Then
        ElseIf blnBevelPinionActive Then
            ' The pinion branch works on myBevelEdit01 and on features suffixed Bevel01; the Else
            ' branch mirrors it with the 02 names.
            strReply = UpdateBevelBase(myBevelEdit01, "SketchRevolveBevel01")
            myBevelEdit01.intNumOfSketches = intNumOFLostsketches

            ' Tooth indices start at 1. Both update functions shown here always return an empty
            ' string, so every index up to the count is visited; the guard would only stop the
            ' loop if one returned text.
            For tmptooth As Integer = 1 To intNumOFLostsketches
                If strReply = "" Then strReply = UpdateBevelToothSketch(myBevelEdit01, tmptooth)
            Next

            ' strReply is reassigned at each step, so the value finally returned in this branch
            ' comes from UpdateKeyway.
            strReply = UpdatePatternALL(myBevelEdit01, "Bevel01")

            strReply = UpdateAllAuxiliarySketch(myBevelEdit01, "Bevel01")

            strReply = UpdateAllBore(objCadEditPart, myBevelEdit01, "BoreRevolveSketch", 2)
            strReply = UpdateKeyway(objCadEditPart, myBevelEdit01)
        Else
            strReply = UpdateBevelBase(myBevelEdit02, "SketchRevolveBevel02")
            myBevelEdit02.intNumOfSketches = intNumOFLostsketches

            For tmptooth As Integer = 1 To intNumOFLostsketches
                If strReply = "" Then strReply = UpdateBevelToothSketch(myBevelEdit02, tmptooth)
            Next

            strReply = UpdatePatternALL(myBevelEdit02, "Bevel02")
            strReply = UpdateAllAuxiliarySketch(myBevelEdit02, "Bevel02")

            strReply = UpdateAllBore(objCadEditPart, myBevelEdit02, "BoreRevolveSketch", 2)
            strReply = UpdateKeyway(objCadEditPart, myBevelEdit02)
        End If

        ' Any exception from the final rebuild is swallowed, so ReDoComments still runs and the
        ' caller sees only strReply.
        Try
            Dim bolOK As Boolean = objCadEditPart.EditRebuild3()
        Catch ex As Exception
        End Try

        ' ReDoComments follows the same pinion/gear choice, and it also runs when blnLegacy
        ' skipped all the updates.
        If blnBevelPinionActive Then
            ReDoComments(objCadEditPart, myBevelEdit01)
        Else
            ReDoComments(objCadEditPart, myBevelEdit02)
        End If

        Return strReply

    End Function

    ''' <summary>
    ''' Walks the feature tree from FirstFeature through GetNextFeature and counts every feature
    ''' whose name contains ToothSketch; a non-zero InStr position converts to True. Returns 0 when
    ''' there is no open part or the tree is empty, and names such as ToothSketch1 and ToothSketch12
    ''' each count once.
    ''' </summary>
    Private Function GetCadNumberOfLoftedToothSketches() As Short

        If objCadEditPart Is Nothing Then Return 0

        Dim myFeature As SldWorks.Feature = Nothing

        Dim myMainObject As SldWorks.ModelDoc2 = objCadEditPart
        myFeature = DirectCast(myMainObject.FirstFeature(), SldWorks.Feature)
        If myFeature Is Nothing Then Return 0

        myFeature = DirectCast(objCadEditPart.FirstFeature(), SldWorks.Feature)

        Dim i3 As Short

        While Not (myFeature Is Nothing)
            If InStr(myFeature.Name, "ToothSketch") Then
                i3 = i3 + 1
            End If
            myFeature = DirectCast(myFeature.GetNextFeature(), SldWorks.Feature)
        End While

        Return i3
    End Function


    ''' <summary>
    ''' Edits the dimensions of the base sketch strSketchName in place when its layout matches the
    ''' recomputed profile; otherwise it clears the sketch and redraws it. objPartCI must be a
    ''' Bevel, or the DirectCast throws before any sketch work. Always returns an empty string, even
    ''' when the sketch cannot be opened.
    ''' </summary>
    Public Function UpdateBevelBase(objPartCI As Object, strSketchName As String) As String

        '  ****  Start ** Base laying down below plane.

        Dim bolfailure As Boolean = False

        Dim bev As Bevel = DirectCast(objPartCI, Bevel)

        ' Factor from the data's length unit to metres, which SystemValue expects. With Inch =
        ' 25.4 (millimetre data) it is 0.001, so a 40 mm length is written as 0.04.
        Dim dblMetricConversion As Double = 0.0254 / objPartCI.inch

        Dim mySketch As SldWorks.Sketch
        Dim mySketchFeature As SldWorks.SketchManager

        Dim vSketchSegments As New Object
        Dim vSketchSegment As New Object
        Dim SketchSeg As SldWorks.SketchSegment

        Dim myMainObject As SldWorks.ModelDoc2 = objCadEditPart
        Dim mySelectManager As Object = objCadEditPart.SelectionManager


        Dim myFeatTemp As Object = Nothing

        objCAD.ActiveDoc.ActiveView.FrameState = 1
        myMainObject.ActivateSelectedFeature()

        myMainObject.ClearSelection2(True)

        mySketchFeature = objCadEditPart.SketchManager

        ' Append is True, but the ClearSelection2 just before leaves this sketch as the only
        ' selection; InsertSketch then opens it for editing.
        myMainObject.Extension.SelectByID2(strSketchName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)

        mySketchFeature.InsertSketch(False)

        mySketch = myMainObject.GetActiveSketch2()

        ' No active sketch means the named sketch was not found or not opened, and the part is
        ' left unchanged.
        If mySketch Is Nothing Then 'one option here // exit without doing anything 
            Return ""
        End If

        vSketchSegments = mySketch.GetSketchSegments()

        Dim i3 As Short
        Dim i4 As Short

        ' Counts the non-construction segments: i3 counts lines (type 0) and i4 counts every other
        ' type. Construction geometry is ignored because the recomputed profile holds only drawn
        ' entities.
        If Not vSketchSegments Is Nothing Then
            For Each vSketchSegment In vSketchSegments
                SketchSeg = DirectCast(vSketchSegment, SldWorks.SketchSegment)

                Select Case SketchSeg.GetType
                    Case 0     'line
                        Debug.Print("Sketch line")
                        If Not SketchSeg.ConstructionGeometry Then i3 = i3 + 1
                    Case Else
                        Debug.Print("<other>")
                        If Not SketchSeg.ConstructionGeometry Then i4 = i4 + 1
                End Select
            Next
        End If

        ' Entity count of the recomputed base profile; Entities is indexed from 1 below.
        Dim THEsketchCount As Short = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities.COUNT

        ' Dimensions are edited in place only for an all-line sketch whose line count equals the
        ' profile's: 6 and 6, or 5 and 5. Any other combination, or an exception while writing (a
        ' missing named dimension or a non-line entity), sets bolfailure so the sketch is redrawn
        ' instead.
        If i4 = 0 Then  ' NO Spline
            If i3 = 6 And THEsketchCount = 6 Then

                Try
                    Dim myLine As LineCI
                    myLine = DirectCast(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(1), LineCI)

                    objCadEditPart.Parameter("BackSurface@" & strSketchName).SystemValue = Math.Abs(myLine.Xs * dblMetricConversion)

                    myLine = DirectCast(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2), LineCI)

                    objCadEditPart.Parameter("BackConeY@" & strSketchName).SystemValue = Math.Abs(myLine.Ys - myLine.Ye) * dblMetricConversion
                    objCadEditPart.Parameter("FaceWidth@" & strSketchName).SystemValue = Math.Abs(objPartCI.dblFaceWidth) * dblMetricConversion
                    objCadEditPart.Parameter("Web@" & strSketchName).SystemValue = Math.Abs(objPartCI.dblWeb) * dblMetricConversion
                    objCadEditPart.Parameter("BackCone@" & strSketchName).SystemValue = Math.Abs(objPartCI.dblConeDistance) * dblMetricConversion

                    ' Angles are written in radians. BackAngle stores the complement: dblBackAngle
                    ' 30 gives |90 - 30| = 60 degrees, written as about 1.047.
                    objCadEditPart.Parameter("FaceAngle@" & strSketchName).SystemValue = Math.Abs(objPartCI.dblFaceAngle) * (Math.PI / 180)

                    objCadEditPart.Parameter("BackAngle@" & strSketchName).SystemValue = Math.Abs(90 - objPartCI.dblBackAngle) * (Math.PI / 180)


                Catch ex As Exception
                    bolfailure = True
                End Try
            ElseIf i3 = 5 And THEsketchCount = 5 Then   ' it sometimes miss one construction extra line

                ' The five-line layout carries a different set of dimensions. FaceSurface comes
                ' from the start Y of entity 4 and FaceToBack from the X span of entity 5, in
                ' place of FaceWidth, Web and FaceAngle.
                Try

                    Dim myLine As LineCI
                    myLine = DirectCast(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(1), LineCI)

                    objCadEditPart.Parameter("BackSurface@" & strSketchName).SystemValue = Math.Abs(myLine.Xs * dblMetricConversion)

                    myLine = DirectCast(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2), LineCI)

                    objCadEditPart.Parameter("BackConeY@" & strSketchName).SystemValue = Math.Abs(myLine.Ys - myLine.Ye) * dblMetricConversion
                    objCadEditPart.Parameter("BackCone@" & strSketchName).SystemValue = Math.Abs(objPartCI.dblConeDistance) * dblMetricConversion

                    myLine = DirectCast(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(4), LineCI)

                    objCadEditPart.Parameter("FaceSurface@" & strSketchName).SystemValue = Math.Abs(myLine.Ys) * dblMetricConversion
                    objCadEditPart.Parameter("BackAngle@" & strSketchName).SystemValue = Math.Abs(90 - objPartCI.dblBackAngle) * (Math.PI / 180)

                    myLine = DirectCast(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(5), LineCI)

                    objCadEditPart.Parameter("FaceToBack@" & strSketchName).SystemValue = Math.Abs(myLine.Xs - myLine.Xe) * dblMetricConversion


                Catch ex As Exception
                    bolfailure = True
                End Try
            Else
                bolfailure = True
            End If
        Else
            bolfailure = True
        End If
        If bolfailure Then
            ' All segments, construction included, are removed so the redraw starts from an empty
            ' sketch. DrawSketch then adds the profile entities, scaled by the same factor, with
            ' the base's name and axis.
            DeleteSketchEntities(objCadEditPart, mySketch, True) 'get rid of the base sketch entity - which is now wrong
            Dim myreturn As Object
            With bev.PartCAD(myAP, False)
                myreturn = CadRoutines.DrawSketch(objCadEditPart, .SketchRevolveBase.SketchCI.Entities, PartFeaturesALL.PlanesCI.ActiveSketch, mySketch, Nothing, .SketchRevolveBase.Name, .SketchRevolveBase.Axis, dblMetricConversion, 0, False)
            End With
        End If

        Dim boolstatus As Boolean

        ' The rebuild applies either the new dimension values or the redrawn entities.
        boolstatus = objCadEditPart.EditRebuild3()

        objCadEditPart.ClearSelection2(True)


        Return ""


    End Function

    ''' <summary>
    ''' Replaces the profile of sketch ToothSketch&lt;intIndex&gt;. It first repositions the plane
    ''' of 3DSketch&lt;intIndex&gt; from the data's three plane points, then opens the tooth sketch,
    ''' deletes all of its segments and draws the recomputed entities. intIndex is 1-based while
    ''' Sweep.SketchesCI is read at intIndex - 1, so tooth 1 uses element 0. Always returns an empty
    ''' string.
    ''' </summary>
    Public Function UpdateBevelToothSketch(objPartCI As Bevel, intIndex As Integer) As String

        Dim mySketch As SldWorks.Sketch
        Dim mySketchFeature As SldWorks.SketchManager

        Dim vSketchSegments As New Object
        Dim vSketchSegment As New Object
        Dim SketchSeg As SldWorks.SketchSegment

        Dim SketchSpline As SldWorks.SketchSpline = Nothing
        Dim SketchLine As SldWorks.SketchLine = Nothing

        Dim myMainObject As SldWorks.ModelDoc2 = objCadEditPart
        Dim mySelectManager As Object = objCadEditPart.SelectionManager

        Dim myFeatTemp As Object = Nothing


        Dim strSketchName As String = "ToothSketch" & intIndex.ToString
        Dim strSketchBase As String = ""

        Dim dblMetricConversion As Double = 0.0254 / objPartCI.Inch

        objCAD.ActiveDoc.ActiveView.FrameState = 1
        myMainObject.ActivateSelectedFeature()

        myMainObject.ClearSelection2(True)

        ' The same PartCAD result supplies both the plane points and the entities drawn below.
        Dim myPartCAD As PartFeaturesALL = objPartCI.PartCAD(myAP, False)  ' prepare all the data from scratch


        ' Rebuilds before and after moving the plane, so the sketch opened below is read after the
        ' plane change.
        myMainObject.EditRebuild3()

        strSketchBase = Edit3PointPlane(objCAD, objCadEditPart, objPartCI, myPartCAD.Sweep.SketchesCI(intIndex - 1).dblPlanePoints, "3DSketch" & intIndex.ToString, "", intIndex)

        myMainObject.ClearSelection2(True)

        myMainObject.EditRebuild3()

        mySketchFeature = objCadEditPart.SketchManager

        myMainObject.Extension.SelectByID2(strSketchName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)
        myMainObject.InsertSketch2(False)

        mySketch = myMainObject.GetActiveSketch2()

        ' Returns without drawing when the tooth sketch cannot be opened; the moved plane is kept
        ' and the old profile stays.
        If mySketch Is Nothing Then 'one option here // exit without doing anything 
            Return ""
        End If

        Dim i3 As Short
        Dim i4 As Short
        Dim i5 As Short

        Dim vSketchSegmentRange As Object
        Dim colSKobjectsCol As New Collection

        vSketchSegments = mySketch.GetSketchSegments()

        If Not vSketchSegments Is Nothing Then
            For Each vSketchSegment In vSketchSegments
                SketchSeg = DirectCast(vSketchSegment, SldWorks.SketchSegment)
                ' Every segment, construction geometry included, is collected for deletion
                ' whatever its type.
                colSKobjectsCol.Add(SketchSeg)

                Select Case SketchSeg.GetType
                    Case 0     'line
                        If Not SketchSeg.ConstructionGeometry Then
                            i3 = i3 + 1
                            SketchLine = DirectCast(SketchSeg, SldWorks.SketchLine)
                        End If

                    Case 3
                        If Not SketchSeg.ConstructionGeometry Then
                            i4 = i4 + 1
                            SketchSpline = DirectCast(SketchSeg, SldWorks.SketchSpline)

                        End If
                    Case Else
                        If Not SketchSeg.ConstructionGeometry Then i5 = i5 + 1
                End Select
            Next
        End If


        ' Segments are selected with append True so that one EditDelete removes them all; an empty
        ' sketch skips the delete.
        If colSKobjectsCol.Count > 0 Then
            objCadEditPart.ClearSelection2(True)
            For Each vSketchSegmentRange In colSKobjectsCol
                vSketchSegmentRange.Select(True)
            Next
            myMainObject.EditDelete()
        End If

        Dim myreturn As Object

        ' Draws into the sketch left open above, using the tooth's entities and the same metric
        ' factor; no name or axis is passed.
        myreturn = CadRoutines.DrawSketch(objCadEditPart, myPartCAD.Sweep.SketchesCI(intIndex - 1).Entities, PartFeaturesALL.PlanesCI.ActiveSketch, myreturn, Nothing, "", Nothing, dblMetricConversion, 0, False)

        Return ""


    End Function 'UpdateBevelToothSketch

    ''' <summary>
    ''' Revises the tooth pattern "Pattern" &amp; myName to the recomputed tooth spacing (D1, radians)
    ''' and number of teeth to pattern (D2), as PatternCircularCI made them.
    ''' </summary>
    Function UpdatePatternALL(ByVal objPartCI As Object, ByVal myName As String) As String
        ' Only the Pattern member of the recomputed PartCAD is read. D1 and D2 are named
        ' dimensions of the feature "Pattern" plus myName, for example PatternBevel01.
        Dim myPattern As Object = objPartCI.PartCAD(myAP, False).Pattern
        Try
            objCadEditPart.Parameter("D1@Pattern" & myName).SystemValue = myPattern.RepeatIncrement
            objCadEditPart.Parameter("D2@Pattern" & myName).SystemValue = myPattern.TeethToPattern
        Catch ex As Exception
            ' On failure the message is returned and the rebuild is skipped.
            Return "Could not update the tooth pattern"
        End Try
        objCadEditPart.EditRebuild3()
        Return ""
    End Function

    ''' <summary>
    ''' Redraws the bore sketch strSketchName from the recomputed bore profile (TaperBoreRevolve),
    ''' the way UpdateBevelBase redraws a base it cannot dimension. intIndex is not needed for that.
    ''' </summary>
    Function UpdateAllBore(ByVal objCadEditPart As Object, ByVal objPartCI As Object, ByVal strSketchName As String, ByVal intIndex As Short) As String
        ' Selects the sketch alone (append False) and then opens it for editing.
        objCadEditPart.ClearSelection2(True)
        objCadEditPart.Extension.SelectByID2(strSketchName, "SKETCH", 0, 0, 0, False, 0, Nothing, 0)
        objCadEditPart.SketchManager.InsertSketch(False)
        Dim mySketch As Object = objCadEditPart.GetActiveSketch2()
        ' A part made without a bore has no bore sketch, and nothing is changed.
        If mySketch Is Nothing Then Return ""
        ' Construction geometry is deleted too, so only DrawSketch's output remains.
        DeleteSketchEntities(objCadEditPart, mySketch, True)
        With CType(objPartCI.PartCAD(myAP, False), PartFeaturesALL).TaperBoreRevolve
            ' The scale factor is computed inline, the same way as in UpdateBevelBase: 0.0254 /
            ' Inch.
            CadRoutines.DrawSketch(objCadEditPart, .SketchCI.Entities, PartFeaturesALL.PlanesCI.ActiveSketch, mySketch, Nothing, strSketchName, .Axis, 0.0254 / objPartCI.Inch, 0, False)
        End With
        ' The second InsertSketch toggles sketch mode off, closing the redrawn sketch before the
        ' rebuild.
        objCadEditPart.SketchManager.InsertSketch(True)
        objCadEditPart.EditRebuild3()
        Return ""
    End Function

    ''' <summary>
    ''' Deletes the segments of the open sketch; construction geometry too when blnConstruction is
    ''' True.
    ''' </summary>
    Public Sub DeleteSketchEntities(ByVal objCadEditPart As Object, ByVal mySketch As Object, ByVal blnConstruction As Boolean)
        ' Does nothing when there is no open sketch or when it has no segments.
        If mySketch Is Nothing Then Exit Sub
        Dim vSketchSegments As Object = mySketch.GetSketchSegments()
        If vSketchSegments Is Nothing Then Exit Sub
        objCadEditPart.ClearSelection2(True)
        For Each SketchSeg As Object In vSketchSegments
            ' Or evaluates both sides, so ConstructionGeometry is read even when blnConstruction
            ' is True. Selections accumulate, and the single EditDelete that follows removes all
            ' selected segments.
            If blnConstruction Or Not SketchSeg.ConstructionGeometry Then SketchSeg.Select(True)
        Next
        objCadEditPart.EditDelete()
    End Sub

End Class 'frmCadEditModelsGTX
