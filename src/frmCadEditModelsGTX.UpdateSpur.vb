' Applies revised gear and spline values to the open SolidWorks part by writing model parameters
' and feature definitions through the API, then rebuilding after each stage. The Update All
' handler activates the stored document and turns on database adding. It runs the update routine
' for the selected tab and pushes the custom properties. It then refreshes the text boxes, relinks
' and turns database adding off again. Spur parts are updated base first, then tooth sketch or
' sketches, extrusion, optional helix, pattern and auxiliary sketch; legacy parts also get bore
' and keyway and redo the extrusion last. The shared flag blnLegacy switches between two naming
' schemes for sketches and dimensions, and lengths are scaled by 0.0254 / Inch into the metres
' that SystemValue expects.
Imports System.Runtime.CompilerServices

Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    Private Sub btnUpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAll.Click

        ' The button stays disabled while the update runs and is enabled again only at the end of
        ' the handler, so a second click cannot start an overlapping update.
        btnUpdateAll.Enabled = False
        Dim intErrors As Integer
        ' The stored part is activated only when a name is known; otherwise whatever document is
        ' already active receives the changes. ActivateDoc2 reports its error code through
        ' intErrors by reference.
        If Not strActivePartName = "" Then
            objCAD.ActivateDoc2(strActivePartName, False, intErrors)
        End If
        ' Database adding is switched on only around the update and custom property writes and is
        ' switched off again after the refresh below.
        objCadEditPart.SetAddToDB(True)
        Dim intIDX As Integer = tabEdit.SelectedIndex
        ' Tab index selects the part kind: 0 spur, 1 bevel, 2 external spline, 3 internal spline.
        ' When the selected page is disabled, no model update happens, but the text boxes are
        ' still refreshed and relinked.
        Select Case intIDX
            Case 0
                If tabEdit.TabPages(0).Enabled = True Then
                    UpdateSpur()
                    If Not blnLegacy Then
                        CadRoutines.ProcessCustomProperty(mySpurRevising, objCadDOC, "", "", "UPDATE")
                    Else
                        ProcessCustomPropertyLegacy(mySpurRevising, objCadDOC)
                    End If
                End If
            Case 1
                If tabEdit.TabPages(1).Enabled = True Then
                    UpdateBevel()
                    If Not blnLegacy Then
                        ' The bevel tab holds two part objects, and blnBevelPinionActive decides
                        ' whose custom properties are written to the document.
                        If blnBevelPinionActive Then
                            CadRoutines.ProcessCustomProperty(myBevelEdit01, objCadDOC, "", "", "UPDATE")
                        Else
                            CadRoutines.ProcessCustomProperty(myBevelEdit02, objCadDOC, "", "", "UPDATE")
                        End If
                    Else
                        If blnBevelPinionActive Then
                            ProcessCustomPropertyLegacy(myBevelEdit01, objCadDOC)
                        Else
                            ProcessCustomPropertyLegacy(myBevelEdit02, objCadDOC)
                        End If
                    End If
                End If
            Case 2
                If tabEdit.TabPages(2).Enabled = True Then
                    UpdateSplineExternal()
                    If Not blnLegacy Then
                        CadRoutines.ProcessCustomProperty(mySplineEXT, objCadDOC, "", "", "UPDATE")
                    Else
                        ProcessCustomPropertyLegacy(mySplineEXT, objCadDOC)
                    End If
                End If
            Case 3
                If tabEdit.TabPages(3).Enabled = True Then
                    UpdateSplineInternal()
                    If Not blnLegacy Then
                        CadRoutines.ProcessCustomProperty(mySplineINT, objCadDOC, "", "", "UPDATE")
                    Else
                        ProcessCustomPropertyLegacy(mySplineINT, objCadDOC)
                    End If
                End If
        End Select

        ' The refresh runs after the model update so the current-value boxes show what was just
        ' written to the part.
        LoadTextBoxesCurrent()
        LinkToCAD()

        objCadEditPart.SetAddToDB(False)
        btnUpdateAll.Enabled = True
    End Sub

#Region "Spur"
    Public Function UpdateSpur() As String
        'First Revise the Base
        UpdateSpur = ""
        ' A count of zero means the part has a single tooth sketch. Otherwise each lofted crowning
        ' sketch, numbered from 1 to the count, is updated together with its plane.
        Dim intNumOfSketches As Short = GetCadNumberOfLoftedToothSketches()
        ' Recalculate is set before any stage reads derived values from mySpurRevising.
        mySpurRevising.Recalculate = True

        ' Non-legacy parts name features with the strName suffix, for example "SketchHelix" &
        ' strName. Legacy parts use fixed names such as "Helix" and read the tooth sketch name
        ' from custom info. Each stage overwrites the return value, so only the result of the last
        ' stage is returned.
        If Not blnLegacy Then
            mySpurRevising.strName = strName
            myAP.strComponentName = strName
            RecalculateALL_Edit()
            UpdateSpur = UpdateSpurBase(mySpurRevising, strName)

            'Next, the Tooth
            If intNumOfSketches = 0 Then
                ' RecalculateALL_Edit is repeated before each stage so every stage works from
                ' freshly recalculated values after the previous stage's rebuild.
                RecalculateALL_Edit()
                UpdateSpur = UpdateSpurToothSketch(mySpurRevising, strName)
            Else
                mySpurRevising.intNumOfSketches = intNumOfSketches
                For intSketchNum As Short = 1 To intNumOfSketches
                    UpdateSpur = UpdateSpurToothSketchCrowning(mySpurRevising, strName, intSketchNum)
                    UpdateSpur = UpdateSpurToothSketchPlaneCrowning(objCadEditPart, mySpurRevising, strName, intSketchNum)
                Next
            End If

            RecalculateALL_Edit()
            UpdateSpur = UpdateSpurToothExtrusion(mySpurRevising, strName)

            'And Helical Gear Details if Applicable
            If Not txtSpurHelicalAngleRevised.ReadOnly Then
                RecalculateALL_Edit()
                UpdateSpurHelicalSketch(mySpurRevising, "SketchHelix" & strName)
                RecalculateALL_Edit()
                ' Nothing is passed as the position argument, so PartCAD inside UpdateSpurHelix is
                ' called without an assembly position.
                UpdateSpurHelix(Nothing, mySpurRevising, "GearHelix" & strName)
            End If
            'And Pattern
            UpdateSpur = UpdatePatternALL(mySpurRevising, strName)
            'Next, the Auxilliary Sketch
            UpdateSpur = UpdateAllAuxiliarySketch(mySpurRevising, strName)
        Else
            'Update the Base and Tooth Strings for Legacy Only
            RecalculateALL_Edit()
            UpdateSpur = UpdateSpurBase(mySpurRevising, mySpurRevising.Name_Component)
            Dim strTSN As String = RetStrCustomInfo("ToothSketchName")
            RecalculateALL_Edit()
            UpdateSpur = UpdateSpurToothSketch(mySpurRevising, strTSN)

            'And Helical Gear Details if Applicable
            If Not txtSpurHelicalAngleRevised.ReadOnly Then
                RecalculateALL_Edit()
                UpdateSpurHelicalSketch(mySpurRevising, "Helix")
                RecalculateALL_Edit()
                UpdateSpurHelix(Nothing, mySpurRevising, "Helix/Spiral1")
            End If
            'And Pattern
            UpdateSpur = UpdatePatternALL(mySpurRevising, strName)
            'Next, the Auxilliary Sketch
            UpdateSpur = UpdateAllAuxiliarySketch(mySpurRevising, strName)

            ' Bore and keyway are updated only on the legacy path, and the tooth extrusion is
            ' updated again as the final step.
            UpdateSpur = UpdateAllBore(objCadEditPart, mySpurRevising, "BoreRevolveSketch", 2)

            'And Keyway
            UpdateSpur = UpdateKeyway(objCadEditPart, mySpurRevising)
            'Last Modify the Tooth Dimensions 08262010-ToothExtrudeCut only for Legacy
            RecalculateALL_Edit()
            UpdateSpur = UpdateSpurToothExtrusion(mySpurRevising, strName)
        End If
        ' ReDoComments acts only on non-legacy parts.
        ReDoComments(objCadEditPart, mySpurRevising)
    End Function
    ''' <summary>
    ''' Each keyway dimension is written in its own Try, so a dimension missing from KeywaySketch is
    ''' skipped without stopping the rest. The function returns an empty string on every path.
    ''' </summary>
    Function UpdateKeyway(ByVal objCadEditPart As Object, ByVal objPartCI As Object) As String
        Dim dblConst As Double = 0.0254 / objPartCI.Inch
        Dim blnStatus2 As Boolean
        Dim dblAngleRad As Double

        Try
            objCadEditPart.Parameter("KeyOutside@KeywaySketch").SystemValue = objPartCI.dblKeyOutside * dblConst
        Catch ex As Exception
        End Try

        Try
            objCadEditPart.Parameter("KeyInside@KeywaySketch").SystemValue = objPartCI.dblKeyInside * dblConst

        Catch ex As Exception
        End Try

        Try
            ' The key width is halved and written to two dimensions, KeyWidth1 and KeyWidth2.
            objCadEditPart.Parameter("KeyWidth1@KeywaySketch").SystemValue = ((objPartCI.dblKeyWidth(objPartCI.Keyway, objPartCI.dblBore(objPartCI), objPartCI.Inch) / 2) * dblConst)

        Catch ex As Exception
        End Try

        Try
            objCadEditPart.Parameter("KeyWidth2@KeywaySketch").SystemValue = ((objPartCI.dblKeyWidth(objPartCI.Keyway, objPartCI.dblBore(objPartCI), objPartCI.Inch) / 2) * dblConst)

        Catch ex As Exception
        End Try

        Try
            dblAngleRad = CDbl(objPartCI.dblKeywayAngle)
            ' A zero angle becomes 0.01 degrees before conversion. For example, 0 becomes 0.01,
            ' then 0.01 × π / 180 ≈ 0.000174533 rad.
            If dblAngleRad = 0 Then
                dblAngleRad = 0.01
            End If
            dblAngleRad = dblAngleRad * (Math.PI / 180)

        Catch ex As Exception
            ' If the angle cannot be read, the function leaves before writing KeyAngle and before
            ' rebuilding.
            UpdateKeyway = ""
            Exit Function
        End Try

        Try
            objCadEditPart.Parameter("KeyAngle@KeywaySketch").SystemValue = dblAngleRad

        Catch ex As Exception
        End Try

        ' An angle of 0.01 degrees (0.000174533 rad) is at or below this limit, as is any negative
        ' angle. KeyAngle is then overwritten with 0, so a zero input ends with 0 in the model.
        If dblAngleRad <= 0.00017453467052868494 Then
            Try
                objCadEditPart.Parameter("KeyAngle@KeywaySketch").SystemValue = 0

            Catch ex As Exception
            End Try

        End If

        Try
            ' The rebuild makes the new keyway dimensions take effect, and clearing the selection
            ' leaves nothing selected for later calls.
            blnStatus2 = CBool(objCadEditPart.EditRebuild3)
            objCadEditPart.ClearSelection2(True)
        Catch ex As Exception
            UpdateKeyway = ""
            Exit Function
        End Try

        UpdateKeyway = ""
    End Function
    ''' <summary>
    ''' Writes the circle diameters of the part's auxiliary sketch, scaled to metres, into the
    ''' matching CAD dimensions and then rebuilds. Rack spurs are left unchanged.
    ''' </summary>
    Function UpdateAllAuxiliarySketch(ByVal objPartCI As Object, ByVal myName As String) As String
        UpdateAllAuxiliarySketch = ""
        Dim dblConst As Double = 0.0254 / objPartCI.inch
        Dim strName As String = ""
        Dim mySketchCI As CircleCI
        Dim myHubProtrudeCI As ExtrudeCI
        ' The auxiliary sketch definition is fetched before the rack check, so PartCAD runs even
        ' for racks.
        myHubProtrudeCI = objPartCI.PartCAD(myAP, False).AuxiliarySketch
        If TypeOf objPartCI Is Spur Then
            Dim mySpur As Spur = CType(objPartCI, Spur)
            If mySpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then Exit Function
        End If
        Dim blnStatus2 As Boolean
        If blnLegacy = False Then
            If Not myHubProtrudeCI.SketchCI.Entities Is Nothing Then
                For Each mySketchCI In myHubProtrudeCI.SketchCI.Entities
                    ' Non-legacy dimensions are addressed by the circle's first dimension name
                    ' plus "@AuxiliarySketch" and the part suffix, for example
                    ' "PitchDiameter@AuxiliarySketch" & myName.
                    strName = mySketchCI.DimensionName(0) & "@" & "AuxiliarySketch" & myName
                    Try
                        objCadEditPart.Parameter(strName).SystemValue = mySketchCI.Diameter * dblConst
                    Catch ex As Exception
                    End Try
                Next
            End If

        Else
            ' Legacy sketches use fixed dimension names in "Auxiliary Sketch". MajorDiameter maps
            ' to AddendumDiameter, MinorDiameter maps to DedendumDiameter, and other names are
            ' ignored.
            For Each mySketchCI In myHubProtrudeCI.SketchCI.Entities
                strName = mySketchCI.DimensionName(0)
                Select Case strName
                    Case "MajorDiameter"
                        Try
                            objCadEditPart.Parameter("AddendumDiameter@Auxiliary Sketch").SystemValue = mySketchCI.Diameter * dblConst
                        Catch ex As Exception
                        End Try
                    Case "PitchDiameter"
                        Try
                            objCadEditPart.Parameter("PitchDiameter@Auxiliary Sketch").SystemValue = mySketchCI.Diameter * dblConst
                        Catch ex As Exception
                        End Try
                    Case "BaseDiameter"
                        Try
                            objCadEditPart.Parameter("BaseDiameter@Auxiliary Sketch").SystemValue = mySketchCI.Diameter * dblConst
                        Catch ex As Exception
                        End Try
                    Case "MinorDiameter"
                        Try
                            objCadEditPart.Parameter("DedendumDiameter@Auxiliary Sketch").SystemValue = mySketchCI.Diameter * dblConst
                        Catch ex As Exception
                        End Try
                End Select
            Next
        End If
        Try
            blnStatus2 = objCadEditPart.EditRebuild3
        Catch ex As Exception
            UpdateAllAuxiliarySketch = ""
            Exit Function
        End Try

        UpdateAllAuxiliarySketch = ""
    End Function

    ''' <summary>
    ''' CadRoutines adds the part comment only when the part is not legacy; legacy parts keep their
    ''' existing comments.
    ''' </summary>
    Public Sub ReDoComments(ByVal objCadEditPart As Object, ByVal objPartCI As Object)
        If Not blnLegacy Then
            CadRoutines.AddCommentToCADPart(objCadEditPart, objPartCI, True)
        End If
    End Sub
    ''' <summary>
    ''' Only a helical angle above 0.001 leads to a write. It sets the sketch's PitchDiameter and
    ''' rebuilds, and returns a message only when the parameter cannot be set.
    ''' </summary>
    Function UpdateSpurHelicalSketch(ByVal objPartCI As Object, ByVal strSketchName As String) As String
        If objPartCI.dblHelicalAngle > 0.001 Then
            Dim dblConst As Double = 0.0254 / objPartCI.inch
            Dim blnStatus2 As Boolean
            If blnLegacy = False Then
                Try
                    objCadEditPart.Parameter("PitchDiameter@" & strSketchName).SystemValue = objPartCI.dblPitchDiameter * dblConst
                Catch ex As Exception
                    Return "Could not update the helical sketch"
                End Try
            Else
                Try
                    objCadEditPart.Parameter("PitchDiameter@" & strSketchName).SystemValue = objPartCI.dblPitchDiameter * dblConst
                Catch ex As Exception
                    Return "Could not update the helical sketch"
                End Try
            End If

            blnStatus2 = objCadEditPart.EditRebuild3
            objCadEditPart.ClearSelection2(True)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Recomputes the cutting helix from pitch diameter D, helix angle β and face width F. Pitch is
    ''' πD / tan β, and Revolution is F·tan β / (πD). For example, D = 2, β = 30° and F = 1 give
    ''' pitch 6.2832 / 0.57735 ≈ 10.883 and Revolution ≈ 0.0919 turns.
    ''' </summary>
    Function UpdateSpurHelix(ByVal myAP As AssyPosition, ByVal objPartCI As Object, ByVal strCutName As String) As String
        If objPartCI.dblHelicalAngle > 0.001 Then
            Dim dblConst As Double = 0.0254 / objPartCI.inch
            Dim mySpur As Spur = CType(objPartCI, Spur)
            Dim dblHelicalOffset As Double = mySpur.PartCAD(myAP, False).HelicalGearTooth.dblPlaneOffset
            Dim dblLeadRadius As Double = (Math.PI * mySpur.dblPitchDiameter)

            'Another variable that needs updating is the pitch of the CutHelix.  
            'Added 04232009
            Dim dblCutHelixPitch As Double = dblLeadRadius / Math.Tan(mySpur.dblHelicalAngle * (Math.PI / 180))

            Dim blnStatus As Boolean
            Dim blnStatus2 As Boolean
            Dim objFeat As SldWorks.Feature
            Dim objSelMgr As Object

            ' The helix feature is found by selecting it by name as a reference curve and reading
            ' back the first selected object. If nothing is selected, the function returns a
            ' message without changing anything.
            objCadEditPart.SelectByMark(strCutName, "REFERENCECURVES", 0, 0, 0, 4)
            objSelMgr = objCadEditPart.SelectionManager
            objFeat = objSelMgr.GetSelectedObject3(1)
            If objFeat Is Nothing Then
                Return "Could not update the helical curve"
            End If

            Dim objSDef As SldWorks.HelixFeatureData
            objSDef = objFeat.GetDefinition
            Dim dblLoftPlaneOffset As Double = (Math.Tan(mySpur.dblHelicalAngle * (Math.PI / 180))) * mySpur.dblFaceWidth
            objSDef.Revolution = dblLoftPlaneOffset / dblLeadRadius
            ' Only the pitch is scaled to metres; Revolution is a ratio of two lengths in the same
            ' units and needs no scaling.
            objSDef.Pitch = dblCutHelixPitch * 0.0254 / mySpur.Inch
            If Not blnLegacy Then
                objSDef.Clockwise = mySpur.PartCAD(myAP, False).HelicalGearTooth.Clockwise
            Else
                ' Legacy models use the opposite handedness, so the stored Clockwise flag is
                ' inverted before it is applied.
                If mySpur.PartCAD(myAP, False).HelicalGearTooth.Clockwise Then
                    objSDef.Clockwise = False
                Else
                    objSDef.Clockwise = True
                End If
            End If


            'Turned off Error handling on 08282010 at 5:50 Pm for Expense Pattern Part completed this day on Internal.exe version N
            'Put it back on here for thi method as no parts other than the Ring Gear execute this code.
            Try
                blnStatus = objFeat.ModifyDefinition(objSDef, objCadEditPart, Nothing)
            Catch
                Dim strText As String
                If RetStrCustomInfo("Type") = "Gear" Then
                    strText = "Gear"
                Else
                    strText = "Pinion"
                End If
                ' If the API refuses the new definition, the user is shown the computed pitch and
                ' revolution so they can enter them by hand. The pitch is shown in the part's own
                ' units, not in metres.
                MessageBox.Show("The GearHelixSpur" & strText & " of the" & " ToothCutSpur" & strText & " could not be updated through the API.  The Pitch and Revolution may be manually updated.  Pitch = " & Format(dblCutHelixPitch, "0.0000000") & ", Revolution = " & Format(dblLoftPlaneOffset / dblLeadRadius, "0.0000000"), "GearTrax", MessageBoxButtons.OK)
            End Try

            ' The rebuild and the clearing of the selection run whether or not ModifyDefinition
            ' succeeded.
            blnStatus2 = objCadEditPart.EditRebuild3
            objCadEditPart.ClearSelection2(True)
        End If
        Return ""
    End Function
#End Region
#Region "Spline"
    ''' <summary>
    ''' Updates the internal spline in stages: base, tooth sketch, extrusion, pattern and auxiliary
    ''' sketch. The tooth sketch is attempted only when the base update returned an empty string.
    ''' The extrusion result then replaces the earlier status.
    ''' </summary>
    Public Function UpdateSplineInternal()
        UpdateSplineInternal = ""
        If blnLegacy = False Then
            mySplineINT.strName = strName
            'First Revise the Base
            UpdateSplineInternal = UpdateSplineINTBase(mySplineINT, "SketchRevolve" & strName)
            'Next, the Tooth
            If UpdateSplineInternal = "" Then UpdateSplineInternal = UpdateSplineToothSketch(mySplineINT, "SketchTooth" & strName, False)
            'Last Modify the Tooth Dimensions
            UpdateSplineInternal = UpdateSplineToothExtrusion(mySplineINT, "ToothExtrudeCut" & strName)
            'And Pattern
            UpdatePatternALL(mySplineINT, strName)
            'Next, the Auxilliary Sketch
            UpdateAllAuxiliarySketch(mySplineINT, strName)
        Else
            'First Revise the Base
            UpdateSplineInternal = UpdateSplineINTBase(mySplineINT, "SketchRevolve" & strName)
            'Next, the Tooth
            If UpdateSplineInternal = "" Then
                'Modify Values of Sketch for Circle Entities
                Dim strTSN As String = objCadEditPart.CustomInfo("ToothSketchName")
                ' The final argument of UpdateSplineToothSketch is True on this legacy path and
                ' False on the other path. Legacy parts take the tooth sketch name from the
                ' document's custom info and use the fixed "SplineINT" suffix for the other
                ' features.
                UpdateSplineInternal = UpdateSplineToothSketch(mySplineINT, strTSN, True)

            End If
            'Last Modify the Tooth Dimensions
            UpdateSplineInternal = UpdateSplineToothExtrusion(mySplineINT, "ToothExtrudeCutSplineINT")
            'And Pattern
            UpdatePatternALL(mySplineINT, "SplineINT")
            'Next, the Auxilliary Sketch
            UpdateAllAuxiliarySketch(mySplineINT, "SplineINT")
        End If
        ' Comments are redone only for non-legacy parts, because ReDoComments checks blnLegacy
        ' itself.
        ReDoComments(objCadEditPart, mySplineINT)

    End Function

#End Region

End Class
