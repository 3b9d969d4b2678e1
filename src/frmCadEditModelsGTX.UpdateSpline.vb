' Pushes revised spline and gear values from this form into an open SolidWorks part, and handles
' edits in the form's "Revised" controls. UpdateSplineExternal runs a fixed chain of steps: base
' revolve dimensions, tooth sketch redraw, tooth cut extrusion, pattern, and auxiliary sketches.
' Each step returns "" on success or a message, and the messages are joined. blnLegacy chooses
' between two naming schemes. Non-legacy parts use feature names built from strName. Legacy parts
' read feature names from custom properties, rename those features, and store the new names back.
' The control handlers copy typed or picked values into mySpurRevising, mySplineEXT or mySplineINT
' and usually call UpdateTextBoxesRevised to refresh the dependent fields.
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D
Imports SldWorks
Imports SwConst

Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

#Region " Global Variables "
#End Region

    ''' <summary>
    ''' This routine edits the specified 3DSketch name.  The passed in 'dblPoints' is a 2D array of
    ''' X, Y, and Z coordinates.  The 'str3DSketchName' is the feature name of the 3D sketch that will
    ''' be edited.  'intSketch' identifies whether the 3 points belongs to the first or second sketch.
    ''' This routine will also modify the GuideCurve Model Item.
    ''' </summary>
    ''' <param name="objCad">The SolidWorks object.</param>
    ''' <param name="objCadEditPart">The document to edit.</param>
    ''' <param name="dblPoints">Array of 3 points.</param>
    ''' <param name="str3DSketchName">3D Sketch name.</param>
    ''' <param name="intSketch">Which of the 2 sketches of the worm gear.</param>
    Public Function Edit3PointPlane(objCad As Object, objCadEditPart As Object, objPartCI As Object,
                                    dblPoints(,) As Double, str3DSketchName As String,
                                    strPlaneName As String, intSketch As Short) As String
        ' The conversion factor is computed before the Try, so a failure reading objPartCI.inch
        ' escapes to the caller instead of becoming the general error message. Example: inch = 1
        ' gives 0.0254, so a coordinate of 2 becomes 0.0508.
        Dim dblMetersToInches As Double = 0.0254 / objPartCI.inch
        Try
            ' We can plainly see if the points are defined or not.
            If dblPoints.Length = 9 Then
                ' Stuff for sketch and dimension selection.
                Dim blnSelected As Boolean
                ' Runs 1 to 3 so that it matches both the "Point1".."Point3" sketch IDs and, minus
                ' one, the rows of dblPoints.
                Dim intSketchPointIndexer As Short
                Dim objPoint As SketchPoint
                Dim objSketch As Sketch
                Dim objSketchManager As SketchManager

                ' Stuff for sketch selection.
                Dim selMark As Object = New Object
                Dim objSelected As Object = New Object

                ' Early binding through ModelDoc2 gives typed access to Extension, SketchManager
                ' and the sketch calls, while objCadEditPart stays late bound.
                Dim myModelDoc As ModelDoc2 = objCadEditPart
                Dim selMgr As Object = myModelDoc.SelectionManager
                ' The active document's view is minimized before editing and is not restored
                ' within this method.
                objCad.ActiveDoc.ActiveView.FrameState = CInt(swWindowState_e.swWindowMinimized)

                ' Get a handle to the 3D SketchPoints...
                objSketchManager = myModelDoc.SketchManager
                ' Selects the named 3D sketch so that Insert3DSketch2 opens that sketch for
                ' editing rather than starting a new one.
                myModelDoc.Extension.SelectByID2(str3DSketchName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)
                myModelDoc.Insert3DSketch2(0)
                objSketch = myModelDoc.GetActiveSketch2
                ' When no sketch is active, the selection or the edit did not take, so the method
                ' stops before any point is touched.
                If objSketch Is Nothing Then
                    Return "Could not locate " & str3DSketchName
                End If

                ' Redefine the 3D Sketchpoints...
                For intSketchPointIndexer = 1 To 3
                    ' Get the handle to the selected Point(intIndexer).
                    myModelDoc.ClearSelection2(True)
                    ' The selection is cleared before each point is selected, so
                    ' GetSelectedObject6(1, 0) always returns this point. A point whose ID is not
                    ' found is skipped silently and keeps its old position.
                    blnSelected = myModelDoc.Extension.SelectByID2("Point" & intSketchPointIndexer.ToString, "SKETCHPOINT", 0, 0, 0, False, 0, Nothing, swSelectOption_e.swSelectOptionDefault)
                    If blnSelected = True Then
                        ' Get the handle to the sketch point.
                        Try
                            ' The assignment to SketchPoint throws if the selected object is
                            ' another type. The Catch then returns a message, and any points
                            ' already moved stay moved.
                            objPoint = selMgr.GetSelectedObject6(1, 0)
                            If Not objPoint Is Nothing Then
                                ' Update the coordinates.
                                objPoint.X = dblPoints(intSketchPointIndexer - 1, 0) * dblMetersToInches
                                ' Y and Z are negated while X is not, so the input axes are
                                ' mirrored into the sketch's frame. The same flip is used for the
                                ' guide curve below.
                                objPoint.Y = -dblPoints(intSketchPointIndexer - 1, 1) * dblMetersToInches
                                objPoint.Z = -dblPoints(intSketchPointIndexer - 1, 2) * dblMetersToInches
                            End If
                        Catch
                            Return "Could not locate points."
                        End Try
                    End If
                Next intSketchPointIndexer

                ' Rebuild the 3D sketch.
                myModelDoc.ClearSelection2(True)
                ' Rebuilds so that the moved points take effect before the guide curve that passes
                ' through them is redefined.
                objCadEditPart.EditRebuild3()

                ' Redefine the Guide-Curve this part has.
                blnSelected = myModelDoc.Extension.SelectByID2("GuideCurve", "REFERENCECURVES", 0, 0, 0, False, 0, Nothing, swSelectOption_e.swSelectOptionDefault)
                ' The selection result is not tested here. The Nothing check below is what skips
                ' the curve edit when "GuideCurve" is absent.
                Dim objFeature As Feature = selMgr.GetSelectedObject6(1, 0)
                If Not objFeature Is Nothing Then
                    ' GetDefinition is cast to FreePointCurveFeatureData; a feature of another
                    ' kind throws into the general error return.
                    Dim curveDefinition As FreePointCurveFeatureData = objFeature.GetDefinition
                    Dim arr As Double()
                    ' PointArray is a flat list of X, Y, Z triples, one triple per sketch. Sketch
                    ' 1 owns indices 0..2 and sketch 2 owns 3..5. For example, intSketch = 2 gives
                    ' (2 - 1) * 3 = 3.
                    arr = curveDefinition.PointArray
                    ' Redefine the First set of points.
                    arr((intSketch - 1) * 3 + 0) = dblPoints(0, 0) * dblMetersToInches
                    arr((intSketch - 1) * 3 + 1) = -dblPoints(0, 1) * dblMetersToInches
                    arr((intSketch - 1) * 3 + 2) = -dblPoints(0, 2) * dblMetersToInches
                    ' Only the first row of dblPoints goes into the curve. The edited array has to
                    ' be assigned back, and ModifyDefinition applied, before the feature changes.
                    curveDefinition.PointArray = arr
                    ' Modify the definition.
                    objFeature.ModifyDefinition(curveDefinition, objCadEditPart, Nothing)
                End If
                ' Leaves nothing selected, so later SelectByID2 calls that append (Append = True)
                ' do not pick up the guide curve.
                myModelDoc.ClearSelection2(True)
            Else
                ' Points aren't defined, so return a message.
                Return "Points are not defined."
            End If
        Catch ex As Exception
            ' Any exception from the SolidWorks calls in the block collapses into this one
            ' message, and the original exception is dropped.
            Return "General error editing the 3 points."
        End Try

        ' Return, no errors or warnings.
        Return True
    End Function
    ''' <summary>
    ''' Runs the external-spline update chain on mySplineEXT and returns the joined messages, or ""
    ''' if every step succeeded.
    ''' </summary>
    Public Function UpdateSplineExternal() As Object
        Dim strReturn As String = ""
        ' Non-legacy parts name each feature with a fixed prefix plus strName. For example,
        ' strName "A" targets "SketchRevolveA" and "ToothExtrudeCutA".
        If Not blnLegacy Then
            Dim strSketchNameRevolve As String = "SketchRevolve" + strName
            Dim strToothSketchNameWithTooth As String = "SketchTooth" + strName
            Dim strToothExtrudeCutName As String = "ToothExtrudeCut" + strName
            Dim strPattern As String = strName
            Dim strAuxSketches As String = strName
            ' Copies strName into mySplineEXT so that later steps, which receive only the spline
            ' object, use the same name.
            mySplineEXT.strName = strName

            ' The base step returns "False" when it throws. Because that is not "", the tooth
            ' sketch is skipped in that case.
            strReturn = Me.UpdateSplineExternalBase(mySplineEXT, strSketchNameRevolve)
            ' Only the tooth sketch depends on the base step returning "". The extrusion, pattern
            ' and auxiliary steps always run, and their messages are added to the earlier ones,
            ' so "" is returned only when every step succeeds.
            If strReturn = "" Then strReturn = Me.UpdateSplineToothSketch(mySplineEXT, strToothSketchNameWithTooth, True)
            strReturn &= Me.UpdateSplineToothExtrusion(mySplineEXT, strToothExtrudeCutName)
            strReturn &= Me.UpdatePatternALL(mySplineEXT, strPattern)
            strReturn &= Me.UpdateAllAuxiliarySketch(mySplineEXT, strAuxSketches)
        Else
            ' Legacy parts keep fixed names for the extrusion, pattern and auxiliary steps. Only
            ' the tooth sketch name is read from the part.
            strReturn = Me.UpdateSplineExternalBase(mySplineEXT, "SketchRevolve" & strName)

            If strReturn = "" Then
                ' The legacy tooth sketch name comes from the part's "ToothSketchName" custom
                ' property, so a part without it passes an empty name.
                Dim strSketchNameWithTooth As String = objCadEditPart.CustomInfo("ToothSketchName")
                strReturn = Me.UpdateSplineToothSketch(mySplineEXT, strSketchNameWithTooth, True)
            End If

            strReturn &= Me.UpdateSplineToothExtrusion(mySplineEXT, "ToothExtrudeCutSplineEXT")
            strReturn &= Me.UpdatePatternALL(mySplineEXT, "SplineEXT")
            strReturn &= Me.UpdateAllAuxiliarySketch(mySplineEXT, "SplineEXT")
        End If

        ' Runs whatever the steps returned, so comments are regenerated even after a failed
        ' update.
        ReDoComments(objCadEditPart, mySplineEXT)
        Return strReturn
    End Function
    Public Function UpdateSplineExternalBase(objPartCI As Object, strSketchName As String) As String
        ' Same unit factor as elsewhere. Example: inch = 1 and Xs = -0.5 set Side1 to |-0.5 *
        ' 0.0254| = 0.0127.
        Dim dblMetersToInches As Double = 0.0254 / objPartCI.Inch
        Dim blnBool As Boolean
        Try
            Dim cltProfileLines As Collection
            ' The second line, the top edge at the outside radius, drives every dimension set below.
            cltProfileLines = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities

            If blnLegacy = False Then
                ' Side1 and Side2 take absolute values because the profile ends may lie on the
                ' negative X side. OutsideRadius keeps the sign of Ys.
                objCadEditPart.Parameter("Side1@" & strSketchName).SystemValue = Math.Abs(cltProfileLines.Item(2).Xs * dblMetersToInches)
                objCadEditPart.Parameter("Side2@" & strSketchName).SystemValue = Math.Abs(cltProfileLines.Item(2).Xe * dblMetersToInches)
                objCadEditPart.Parameter("OutsideRadius@" & strSketchName).SystemValue = (cltProfileLines.Item(2).Ys * dblMetersToInches)
            Else
                Dim myDiameter As Object = objCadEditPart.Parameter("Major Diameter" & "@" & "Spline-BaseSketch")
                ' The legacy base sketch holds a diameter, so twice the radius is used. Example:
                ' Ys = 1.25 with inch = 1 gives 1.25 * 0.0254 * 2 = 0.0635.
                myDiameter.SystemValue = (Math.Abs(cltProfileLines.Item(2).Ys * dblMetersToInches) * 2)

                ' The base feature's current name is read from the custom property because the
                ' renaming below changes it on each run.
                Dim strBaseFeatureName As String = objCadEditPart.CustomInfo("BaseFeatureName")

                Dim dblFaceWidth As Double = objPartCI.dblFaceWidth
                Dim strFaceWidth As String
                Try
                    ' A missing D1 dimension is ignored here, so the rename and property updates
                    ' still run.
                    objCadEditPart.Parameter("D1" & "@" & strBaseFeatureName).SystemValue = (dblFaceWidth * dblMetersToInches)
                Catch ex As Exception

                End Try
                ' The new feature name is built from mySplineEXT, the form's field, rather than
                ' from objPartCI.
                strFaceWidth = mySplineEXT.Pitch_Diametral + " Diametral Pitch, " + mySplineEXT.Diameter_Pitch + " P.D."


                objCadEditPart.Extension.SelectByID2(strBaseFeatureName, "BODYFEATURE", 0, 0, 0, True, 0, Nothing, 1)
                ' Renames the selected base feature to strFaceWidth through
                ' SelectedFeatureProperties.
                blnBool = objCadEditPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, True, False, strFaceWidth)
                ' Writes the new name back so that the next legacy run selects the renamed
                ' feature; skipping this would leave the property pointing at a name that no
                ' longer exists.
                objCadEditPart.CustomInfo("BaseFeatureName") = strFaceWidth

                objCadEditPart.CustomInfo("External Spline Length") = mySplineEXT.Face_Width
            End If
        Catch ex As Exception
            ' Returning the Boolean False from a String function yields "False". This also skips
            ' the rebuild below.
            Return False
        End Try
        ' The rebuild applies all the SystemValue changes made above. Its result is stored but not
        ' checked.
        blnBool = objCadEditPart.EditRebuild3
        objCadEditPart.ClearSelection2(True)

        Return ""
    End Function
    ''' <summary>
    ''' Empties the named sketch and redraws the tooth entities into it. Returns "" on success and a
    ''' message when the sketch cannot be opened.
    ''' </summary>
    Public Function UpdateSplineToothSketch(objPartCI As Object, strPartName As String, blnExternal As Boolean) As String
        Dim objSketch As Sketch
        Dim objSketchManager As SketchManager
        Dim obj As Object = New Object
        Dim objSegment As Object = New Object
        Dim objSketchSegment As SketchSegment
        Dim mySpline As SketchSpline = Nothing
        Dim myArc As SketchArc = Nothing
        Dim dblMetersToInches As Double = 0.0254 / objPartCI.inch

        ' Set a handle to the current model.
        Dim objModDoc As ModelDoc2 = objCadEditPart
        Dim objSelMgr As Object = objCadEditPart.SelectionManager
        Dim objSketchPoint As Object = Nothing  ' SketchPoint

        '''''''''''''''''''''''''''''''''''''''
        ' Clear the tooth sketch.
        '''''''''''''''''''''''''''''''''''''''
        ' Get a handle to the sketch manager.
        objCAD.ActiveDoc.ActiveView.FrameState = CInt(swWindowState_e.swWindowMinimized)
        ' Activates whatever is selected and then clears the selection, so the sketch selection
        ' below starts from an empty set.
        objModDoc.ActivateSelectedFeature()
        objModDoc.ClearSelection2(True)
        objSketchManager = objCadEditPart.SketchManager

        ' Select and enter the sketch.
        If Not blnLegacy Then
            ' Both branches make the same selection call, so blnLegacy does not change which
            ' sketch is opened.
            objModDoc.Extension.SelectByID2(strPartName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)
        Else
            objModDoc.Extension.SelectByID2(strPartName, "SKETCH", 0, 0, 0, True, 0, Nothing, 1)
        End If
        ' InsertSketch on a selected sketch enters edit mode for that sketch; GetActiveSketch2
        ' confirms it.
        objSketchManager.InsertSketch(0)
        objSketch = objModDoc.GetActiveSketch2
        If objSketch Is Nothing Then Return "Could not locate " & strPartName

        ' Collect all the sketch segments.
        Dim colSketchEntity As New Collection

        ' GetSketchSegments gives Nothing for an empty sketch, in which case nothing is deleted.
        obj = objSketch.GetSketchSegments
        If Not IsNothing(obj) Then
            For Each objSegment In obj
                objSketchSegment = objSegment
                colSketchEntity.Add(objSketchSegment)
            Next
        End If

        ' Delete all the entities...
        If colSketchEntity.Count > 0 Then
            objCadEditPart.ClearSelection2(True)
            ' Every segment is added to the selection (Append = True) so that a single EditDelete
            ' removes them all.
            For Each objSegment In colSketchEntity
                objSegment.Select(True)
            Next objSegment
            objModDoc.EditDelete()
        End If

        '''''''''''''''''''''''''''''''''''''''
        ' Create the Sketch geometry once again.
        '''''''''''''''''''''''''''''''''''''''
        GearTrax.Default1.CreatingNewComponent = True
        Dim intReturn As Short
        ' The external and internal branches make identical calls; blnExternal does not change the
        ' result here.
        If blnExternal = True Then
            If Not blnLegacy Then
                ' Non-legacy parts pass the sketch name through unchanged. Legacy parts first add
                ' objPartCI to colGears and pass a descriptive name that includes the basic space
                ' width.
                intReturn = CadRoutines.CreateToothEntitiesOnly(objPartCI, 0, strPartName, False, False)
            Else
                GearTrax.Default1.colGears.Add(objPartCI)
                intReturn = CadRoutines.CreateToothEntitiesOnly(objPartCI, 0, "Tooth-Sketch; Space Width: " & mySplineINT.Space_Width_Basic, False, False)
            End If
        Else
            If Not blnLegacy Then
                intReturn = CadRoutines.CreateToothEntitiesOnly(objPartCI, 0, strPartName, False, False)
            Else
                GearTrax.Default1.colGears.Add(objPartCI)
                intReturn = CadRoutines.CreateToothEntitiesOnly(objPartCI, 0, "Tooth-Sketch; Space Width: " & mySplineINT.Space_Width_Basic, False, False)
            End If
        End If
        ' The return code of the creation call is not inspected, so once the sketch has been
        ' opened the method returns "".
        frmGearTrax.colGearsRedo()
        Return ""
    End Function
    Public Function UpdateSplineToothExtrusion(objPartCI As Object, strSketchName As String) As String
        ' Half the face width is taken first. Non-legacy parts set D1 and D2 to that half each,
        ' one per extrusion direction. Example: a face width of 1 with inch = 1 gives 0.5 * 0.0254
        ' = 0.0127 in each.
        Dim dblFaceWidth As Double = objPartCI.dblFaceWidth / 2
        Dim dblMetersToInches As Double = 0.0254 / objPartCI.Inch
        Dim blnBool As Boolean
        If blnLegacy = False Then
            Try
                ' A missing D1 or D2 dimension is silently ignored, and "" is still returned.
                objCadEditPart.Parameter("D1" & "@" & strSketchName).SystemValue = dblFaceWidth * dblMetersToInches
                objCadEditPart.Parameter("D2" & "@" & strSketchName).SystemValue = dblFaceWidth * dblMetersToInches
            Catch ex As Exception

            End Try
        Else
            Dim strExtrudeName As String = objCadEditPart.CustomInfo("ToothExtrusionName")
            Try
                ' The legacy extrusion is driven by one full-width depth, which is why the half
                ' width is doubled back.
                objCadEditPart.Parameter("D1" & "@" & strExtrudeName).SystemValue = (dblFaceWidth * dblMetersToInches) * 2
            Catch ex As Exception
            End Try

            objCadEditPart.Extension.SelectByID2(strExtrudeName, "BODYFEATURE", 0, 0, 0, True, 0, Nothing, 1)
            ' The new feature name carries the diametral pitch and pressure angle. It is stored
            ' back into "ToothExtrusionName" so that the next run can find the renamed feature.
            Dim strExtrude As String = "Tooth-" & "Cut" & ", " & "D.P.=" & objPartCI.Pitch_Diametral.ToString & ", " & "P.A.= " & objPartCI.Pressure_Angle.ToString
            blnBool = objCadEditPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, True, False, strExtrude)
            objCadEditPart.CustomInfo("ToothExtrusionName") = strExtrude
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Pressing Enter commits the value through the LostFocus handler without leaving the box;
    ''' other keys pass through unchanged.
    ''' </summary>
    Private Sub txtSpurFaceWidthRevised_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurFaceWidthRevised.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            txtSpurFaceWidthRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSpurFaceWidthRevised_LostFocus(sender As Object, e As System.EventArgs) Handles txtSpurFaceWidthRevised.LostFocus
        ' The value is only assigned, and the dependent fields refreshed, when the text differs
        ' from the stored value. The comparison is late bound on sender.
        If mySpurRevising.Face_Width <> sender.text Then
            mySpurRevising.Face_Width = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    ''' <summary>
    ''' The empty TextChanged handlers mean that typing alone changes nothing; values are committed
    ''' only on Enter or focus loss.
    ''' </summary>
    Private Sub txtSpurFaceWidthRevised_TextChanged(sender As Object, e As System.EventArgs) Handles txtSpurFaceWidthRevised.TextChanged
    End Sub
    Private Sub nudSpurNumberofTeethRevised_ValueChanged(sender As Object, e As System.EventArgs) Handles nudSpurNumberofTeethRevised.ValueChanged
        ' The spur tooth count is stored without calling UpdateTextBoxesRevised, so the dependent
        ' fields wait for the next refresh.
        mySpurRevising.intNumberOfTeeth = sender.value
    End Sub
    Private Sub txtSpurAddModCoefRevised_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurAddModCoefRevised.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            txtSpurAddModCoefRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSpurAddModCoefRevised_LostFocus(sender As Object, e As System.EventArgs) Handles txtSpurAddModCoefRevised.LostFocus
        If mySpurRevising.Addendum_Modification_Coefficient <> sender.text Then
            mySpurRevising.Addendum_Modification_Coefficient = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub
    Private Sub txtSpurAddModCoefRevised_TextChanged(sender As Object, e As System.EventArgs) Handles txtSpurAddModCoefRevised.TextChanged
    End Sub
    Private Sub txtSpurAddModRevised_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurAddModRevised.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            txtSpurAddModRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSpurAddModRevised_LostFocus(sender As Object, e As System.EventArgs) Handles txtSpurAddModRevised.LostFocus
        If mySpurRevising.Addendum_Modification <> sender.text Then
            mySpurRevising.Addendum_Modification = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub
    Private Sub txtSpurAddModRevised_TextChanged(sender As Object, e As System.EventArgs) Handles txtSpurAddModRevised.TextChanged
    End Sub
    Private Sub cboSpurStandardRevised_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboSpurStandardRevised.SelectedIndexChanged
        ' The combo text must exactly match a member name of Spur.Standards; any other text makes
        ' Enum.Parse throw.
        Dim enumGear_Standard As Spur.Standards = CType([Enum].Parse(GetType(Spur.Standards), sender.text), Spur.Standards)
        mySpurRevising.Gear_Standard = enumGear_Standard
        UpdateTextBoxesRevised()
    End Sub
    Private Sub txtSpurHelicalAngleRevised_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurHelicalAngleRevised.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            txtSpurHelicalAngleRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSpurHelicalAngleRevised_LostFocus(sender As Object, e As System.EventArgs) Handles txtSpurHelicalAngleRevised.LostFocus
        If mySpurRevising.Helix_Angle <> sender.text Then
            mySpurRevising.Helix_Angle = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub
    Private Sub txtSpurHelicalAngleRevised_TextChanged(sender As Object, e As System.EventArgs) Handles txtSpurHelicalAngleRevised.TextChanged
    End Sub
    Private Sub cboSpurHandofHelixRevised_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboSpurHandofHelixRevised.SelectedIndexChanged
        ' The helix direction is stored without a refresh, unlike the other spur handlers.
        Dim intHelixDirection As HelixDirection = CType([Enum].Parse(GetType(HelixDirection), sender.text), HelixDirection)
        mySpurRevising.Helix_Direction = intHelixDirection
    End Sub
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub txtSpurDPnRevised_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurDPnRevised.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            txtSpurDPnRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSpurDPnRevised_LostFocus(sender As Object, e As System.EventArgs) Handles txtSpurDPnRevised.LostFocus
        ' Unlike face width, DPn and backlash are assigned and refreshed on every focus loss, even
        ' when unchanged.
        mySpurRevising.Pitch_Diametral_Normal = sender.text
        UpdateTextBoxesRevised()
    End Sub
    Private Sub txtSpurDPnRevised_TextChanged(sender As Object, e As System.EventArgs) Handles txtSpurDPnRevised.TextChanged
    End Sub
    Private Sub txtSpurBacklashRevised_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurBacklashRevised.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            txtSpurBacklashRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSpurBacklashRevised_LostFocus(sender As Object, e As System.EventArgs) Handles txtSpurBacklashRevised.LostFocus
        mySpurRevising.Backlash = sender.text
        UpdateTextBoxesRevised()
    End Sub
    Private Sub txtSpurBacklashRevised_TextChanged(sender As Object, e As System.EventArgs) Handles txtSpurBacklashRevised.TextChanged
    End Sub
    Private Sub cboSplineEXTStandardRevised_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboSplineEXTStandardRevised.SelectedIndexChanged
        ' Changing the standard reloads the variable combo lists instead of refreshing the text
        ' boxes, because the tolerance choices depend on the standard.
        Dim param As SplineInherit.InternationalStandard = CType([Enum].Parse(GetType(SplineInherit.InternationalStandard), sender.text), SplineInherit.InternationalStandard)
        mySplineEXT.Standard = param
        LoadSplineEXTComboBoxesVariable()
    End Sub
    Private Sub cboSplineINTStandardRevised_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboSplineINTStandardRevised.SelectedIndexChanged
        Dim param As SplineInherit.InternationalStandard = CType([Enum].Parse(GetType(SplineInherit.InternationalStandard), sender.text), SplineInherit.InternationalStandard)
        mySplineINT.Standard = param
        LoadSplineINTComboBoxesVariable()
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause, so it runs only where it is attached with AddHandler.
    ''' </summary>
    Private Sub btnSplineEXTLink_Click(sender As Object, e As EventArgs)
        LinkToCAD()
    End Sub
    Private Sub nudSplineEXTNumberofTeethRevised_ValueChanged(sender As Object, e As EventArgs) Handles nudSplineEXTNumberofTeethRevised.ValueChanged
        ' The spline tooth count refreshes the dependent fields immediately, unlike the spur tooth
        ' count.
        mySplineEXT.intNumberOfTeeth = sender.value
        UpdateTextBoxesRevised()
    End Sub
    Private Sub cboSplineEXTRootAndFitRevised_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSplineEXTRootAndFitRevised.SelectedIndexChanged
        Dim param As SplineInherit.RootAndFit = CType([Enum].Parse(GetType(SplineInherit.RootAndFit), sender.Text), SplineInherit.RootAndFit)
        mySplineEXT.Root_and_Fit = param
        UpdateTextBoxesRevised()
    End Sub
    Private Sub cboSplineEXTManufacturingMethodDINRevised_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSplineEXTManufacturingMethodDINRevised.SelectedIndexChanged
        Dim param As SplineExternal.ManufacturingMethod = CType([Enum].Parse(GetType(SplineExternal.ManufacturingMethod), sender.Text), SplineExternal.ManufacturingMethod)
        mySplineEXT.Manufacturing_Method_DIN = param
        UpdateTextBoxesRevised()
    End Sub
    Private Sub txtSplineEXTDiametralPitchRevised_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSplineEXTDiametralPitchRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            txtSplineEXTDiametralPitchRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSplineEXTDiametralPitchRevised_LostFocus(sender As Object, e As EventArgs) Handles txtSplineEXTDiametralPitchRevised.LostFocus
        mySplineEXT.Pitch_Diametral = sender.text
        UpdateTextBoxesRevised()
    End Sub
    Private Sub txtSplineEXTDiametralPitchRevised_TextChanged(sender As Object, e As EventArgs) Handles txtSplineEXTDiametralPitchRevised.TextChanged
    End Sub
    Private Sub txtSplineEXTModuleRevised_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSplineEXTModuleRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            txtSplineEXTModuleRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSplineEXTModuleRevised_LostFocus(sender As Object, e As EventArgs) Handles txtSplineEXTModuleRevised.LostFocus
        mySplineEXT.Modular = sender.text
        UpdateTextBoxesRevised()
    End Sub
    ''' <summary>
    ''' One Enter handler serves seven spline text boxes, and each is committed through the shared
    ''' LostFocus handler.
    ''' </summary>
    Private Sub txtSplineRevised_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSplineEXTLengthRevised.KeyPress, txtSplineEXTPressureAngleRevised.KeyPress, txtSplineINTBlankDiameterRevised.KeyPress, txtSplineINTDiametralPitchRevised.KeyPress, txtSplineINTLengthRevised.KeyPress, txtSplineINTModuleRevised.KeyPress, txtSplineINTPressureAngleRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            txtSplineRevised_LostFocus(sender, e)
        End If
    End Sub
    Private Sub txtSplineRevised_LostFocus(sender As Object, e As EventArgs) Handles txtSplineEXTLengthRevised.LostFocus, txtSplineEXTPressureAngleRevised.LostFocus, txtSplineINTBlankDiameterRevised.LostFocus, txtSplineINTDiametralPitchRevised.LostFocus, txtSplineINTLengthRevised.LostFocus, txtSplineINTModuleRevised.LostFocus, txtSplineINTPressureAngleRevised.LostFocus
        ' The target field is chosen by comparing the sender's reference with each box. Every
        ' match assigns without a change check, and the refresh runs even when no box matched.
        If sender Is txtSplineEXTLengthRevised Then
            mySplineEXT.Face_Width = sender.text
        ElseIf sender Is txtSplineEXTPressureAngleRevised Then
            mySplineEXT.Pressure_Angle = sender.text
        ElseIf sender Is txtSplineINTBlankDiameterRevised Then
            mySplineINT.Blank_Diameter = sender.text
        ElseIf sender Is txtSplineINTDiametralPitchRevised Then
            mySplineINT.Pitch_Diametral = sender.text
        ElseIf sender Is txtSplineINTLengthRevised Then
            mySplineINT.Face_Width = sender.text
        ElseIf sender Is txtSplineINTModuleRevised Then
            mySplineINT.Modular = sender.text
        ElseIf sender Is txtSplineINTPressureAngleRevised Then
            mySplineINT.Pressure_Angle = sender.text
        End If
        UpdateTextBoxesRevised()
    End Sub
    Private Sub nudSplineINTNumberofTeethRevised_ValueChanged(sender As Object, e As EventArgs) Handles nudSplineINTNumberofTeethRevised.ValueChanged
        mySplineINT.intNumberOfTeeth = sender.value
        UpdateTextBoxesRevised()
    End Sub
    Private Sub cboSplineINTRootAndFitRevised_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSplineINTRootAndFitRevised.SelectedIndexChanged
        Dim param As SplineInherit.RootAndFit = CType([Enum].Parse(GetType(SplineInherit.RootAndFit), sender.Text), SplineInherit.RootAndFit)
        mySplineINT.Root_and_Fit = param
        UpdateTextBoxesRevised()
    End Sub
    Private Sub cboSplineINTManufacturingMethodDINRevised_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSplineINTManufacturingMethodDINRevised.SelectedIndexChanged
        Dim param As SplineInternal.ManufacturingMethod = CType([Enum].Parse(GetType(SplineInternal.ManufacturingMethod), sender.Text), SplineInternal.ManufacturingMethod)
        mySplineINT.Manufacturing_Method_DIN = param
        UpdateTextBoxesRevised()
    End Sub
    ''' <summary>
    ''' The tolerance lists hold what LoadSpline*ComboBoxesVariable put there for the standard: the
    ''' ANSI or JIS class enums, DIN grades 4 to 12 (index = grade - 4) and the DIN deviations. The
    ''' fixed "H", "n_a" and "n/a" entries set nothing, and neither does a list being emptied.
    ''' </summary>
    Private Sub cboSplineTolRevised_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSplineEXTTolClassOrGradeRevised.SelectedIndexChanged, cboSplineEXTTolFitOrDeviationRevised.SelectedIndexChanged, cboSplineINTTolClassOrGradeRevised.SelectedIndexChanged, cboSplineINTTolFitOrDeviationRevised.SelectedIndexChanged
        ' A negative SelectedIndex leaves the spline fields untouched and skips the refresh.
        If sender.SelectedIndex < 0 Then Exit Sub
        Dim item As Object = sender.SelectedItem
        ' Within each box, the type of the selected item decides which field receives it, because
        ' one list can hold the ANSI, JIS or DIN entries depending on the standard.
        If sender Is cboSplineEXTTolClassOrGradeRevised Then
            If TypeOf item Is SplineExternal.enumTolerance_Class Then mySplineEXT.Tolerance_Class = item
            If TypeOf item Is SplineExternal.enumTolerance_ClassJIS Then mySplineEXT.intClassToleranceJIS = item
            ' A Short item means the DIN list is shown; the grade comes from the position in the
            ' list, not from the item itself.
            If TypeOf item Is Short Then mySplineEXT.intDINToleranceGrade = sender.SelectedIndex + 4
        ElseIf sender Is cboSplineEXTTolFitOrDeviationRevised Then
            If TypeOf item Is SplineExternal.enmSplineFitClass Then mySplineEXT.intClassFitANSI = item
            If TypeOf item Is SplineExternal.enmSplineFitClassJIS Then mySplineEXT.intClassFitJIS = item
            If TypeOf item Is SplineExternal.enmTolerance_Position Then mySplineEXT.Deviation = item
        ElseIf sender Is cboSplineINTTolClassOrGradeRevised Then
            If TypeOf item Is SplineInternal.enumTolerance_Class Then mySplineINT.Tolerance_Class = item
            If TypeOf item Is SplineInternal.enumTolerance_ClassJIS Then mySplineINT.Tolerance_Class_JIS = item
            If TypeOf item Is Short Then mySplineINT.intDINToleranceGrade = sender.SelectedIndex + 4
        ElseIf TypeOf item Is SplineInternal.enmTolerance_Position Then
            mySplineINT.Deviation = item
        End If
        ' Refreshes even when no field was set, for example when one of the fixed text entries was
        ' picked.
        UpdateTextBoxesRevised()
    End Sub
End Class
