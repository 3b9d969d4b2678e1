' Builds solid-model features in the CAD program through its COM API: helices on a circle sketch,
' revolves, extrusions and cuts, circular and linear patterns, mirrors, and sketch ellipses and
' lines. Most routines work through the document's selection: they clear it, select the needed
' planes, features or axes by name, and call a feature method that acts on that selection. They
' then read the new feature back or rename it. Plane names come from strPlane, which hands out the
' names SetPlaneNames read from a document's first three reference planes, kept apart for parts
' and for assemblies. Lengths arrive in drawing units and are multiplied by mUnits before each CAD
' call, and RevolveSketchCI turns its angle from degrees into radians.
Imports System.Math
Imports GearTrax.AddinRoutines
Imports PartElementsCI
Imports PartFeaturesALL.FeaturesCI
Imports PartFeaturesALL.PlanesCI
Imports PostRoutines

Partial Module CadRoutines

    ''' <summary>
    ''' Draws one fixed circle of diameter dblDiameter, centred at (0, Yc), on the plane object the
    ''' caller already holds, then inserts a helix and returns a collection whose single entry is
    ''' the helix read from the selection. The order matters: the sketch with the circle is made
    ''' first and the helix inserted after it.
    ''' </summary>
    Function CreateHelixByPlaneObject(objCadPart As Object,
                                      objPlane As Object,
                             ByVal dblDiameter As Double,
                             ByVal Yc As Double,
                             ByVal intThreads As Single,
                             ByVal dblOffset As Double,
                             ByVal dblWormLead As Double,
                             ByVal blnReversed As Boolean,
                             ByVal blnClockwised As Boolean,
                             ByVal blnFlipDir As Boolean,
                             ByVal strSketchName As String,
                             ByVal strHelixName As String,
                             mUnits As Double) As Collection
        frmGearTrax.DrawStatusText("Creating helix: " & strHelixName)

        Dim objHelix As Object = Nothing
        CreateHelixByPlaneObject = New Collection

        ' The circle is described as a CircleCI inside a collection because DrawSketch takes a
        ' collection of entities; the item just added is read back so the With block fills in that
        ' same object.
        Dim mCircleCI As New CircleCI
        Dim mCirclesCI As New Collection


        mCirclesCI.Add(New CircleCI)
        mCircleCI = mCirclesCI(mCirclesCI.Count)

        With mCircleCI
            .Diameter = dblDiameter
            .Xc = 0
            .Yc = Yc
            .Zc = 0
            ' The diameter is dimensioned under the name "PitchDiameter" and the circle is fixed,
            ' so the helix's size is set by the dimension and not by dragging.
            .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
            .DimensionName(0) = "PitchDiameter"
            .Restraint(0) = EntitiesCI.Restraints.Fixed
        End With

        Dim objSketch = DrawSketch(objCadPart, mCirclesCI, PartFeaturesALL.PlanesCI.Origin, objPlane, Nothing, strSketchName,, mUnits)

        With objCadPart
            ' Lengths are scaled by mUnits but the last derived value is the ratio dblOffset /
            ' dblWormLead, which needs no scaling because the units cancel. Example: offset 10,
            ' lead 4, mUnits 0.001 pass 0.02, 0.004 and 2.5.
            .InsertHelix(blnReversed, blnClockwised, False, 1, 2, dblOffset * mUnits * 2, dblWormLead * mUnits, dblOffset / dblWormLead, 0, 0)
        End With

        Dim objSelectionManager = objCadPart.SelectionManager
        ' The new helix is read as the first selected object; if the selection is empty, objHelix
        ' stays Nothing and is neither renamed nor replaced.
        If objSelectionManager.GetSelectedObjectCount <> 0 Then
            objHelix = objSelectionManager.GetSelectedObject2(1)
            objCadPart.ClearSelection()
        End If

        If objHelix IsNot Nothing Then objHelix.name = strHelixName

        CreateHelixByPlaneObject.Add(objHelix)
    End Function


    ''' <summary>
    ''' Same as CreateHelixByPlaneObject, except that the plane is found or built here: when
    ''' RefPlane and HelixPlane differ, a new plane is made at an offset from the reference plane
    ''' and handed back to the caller through objHelixPlane.
    ''' </summary>
    Function CreateHelix(ByVal objCadPart As Object,
                             ByVal objSketch As Object,
                             ByVal dblDiameter As Double,
                             ByVal Yc As Double,
                             ByVal intThreads As Single,
                             ByVal RefPlane As PartFeaturesALL.PlanesCI,
                             ByVal dblOffset As Double,
                             ByVal HelixPlane As PartFeaturesALL.PlanesCI,
                             ByVal strHelixPlaneName As String,
                             ByVal dblWormLead As Double,
                             ByVal blnReversed As Boolean,
                             ByVal blnClockwised As Boolean,
                             ByVal blnFlipDir As Boolean,
                             ByVal strSketchName As String,
                             ByVal strHelixName As String,
                         ByRef objHelixPlane As Object,
                             mUnits As Double) As Collection
        frmGearTrax.DrawStatusText("Creating helix: " & strHelixName)

        Dim objHelix As Object = Nothing
        CreateHelix = New Collection

        Dim mCircleCI As New CircleCI
        Dim mCirclesCI As New Collection

        mCirclesCI.Add(New CircleCI)
        mCircleCI = mCirclesCI(mCirclesCI.Count)

        With mCircleCI
            .Diameter = dblDiameter
            .Xc = 0
            .Yc = Yc
            .Zc = 0
            .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
            .DimensionName(0) = "PitchDiameter"
            .Restraint(0) = EntitiesCI.Restraints.Fixed
        End With

        ' When the two plane values are equal, objHelixPlane keeps whatever the caller passed in,
        ' and DrawSketch gets that object together with HelixPlane.
        If RefPlane <> HelixPlane Then

            ' GetHashCode of the enum value yields its number, which strPlane maps to a plane name
            ' only for 1, 2 and 3; any other number gives an empty name.
            Dim strPlaneName As String = strPlane(objCadPart, RefPlane.GetHashCode)
            objHelixPlane = GetPlaneObjectByName(objCadPart, strPlaneName)
            ' The offset plane sits at dblOffset * mUnits from the reference plane, on the side
            ' chosen by blnFlipDir, and is named strHelixPlaneName.
            objHelixPlane = CreatePlaneAtOffset(objCadPart, objHelixPlane, PartFeaturesALL.PlanesCI.Origin, dblOffset * mUnits, blnFlipDir, strHelixPlaneName)

        End If

        objSketch = DrawSketch(objCadPart, mCirclesCI, HelixPlane, objHelixPlane, Nothing, strSketchName,, mUnits)

        With objCadPart
            .InsertHelix(blnReversed, blnClockwised, False, 1, 2, dblOffset * mUnits * 2, dblWormLead * mUnits, dblOffset / dblWormLead, 0, 0)
        End With

        Dim objSelectionManager = objCadPart.SelectionManager
        If objSelectionManager.GetSelectedObjectCount <> 0 Then
            objHelix = objSelectionManager.GetSelectedObject2(1)
            objCadPart.ClearSelection()
        End If

        If objHelix IsNot Nothing Then objHelix.name = strHelixName

        CreateHelix.Add(objHelix)
    End Function


    ''' <summary>
    ''' Returns the plane feature with the given name, or Nothing when SelectByID fails or selects
    ''' nothing.
    ''' </summary>
    Function GetPlaneObjectByName(ByVal objCadPart As Object, ByVal strName As String) As Object
        Dim blnSelection As Boolean
        Dim objFeat As Object
        ' Clearing first makes the plane the only selected object, so item 1 of the selection is
        ' that plane; the selection is cleared again before returning.
        objCadPart.ClearSelection()
        blnSelection = objCadPart.SelectByID(strName, "PLANE", 0, 0, 0)
        If blnSelection = True Then
            Dim objSelMgr As Object = objCadPart.SelectionManager
            If objSelMgr.GetSelectedObjectCount <> 0 Then
                objFeat = objSelMgr.GetSelectedObject2(1)
                objCadPart.ClearSelection()
                Return objFeat
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The name of plane 1 (Front), 2 (Top) or 3 (Right) of the part or assembly, as SetPlaneNames
    ''' read it from the document. Any other number gives "".
    ''' </summary>
    Function strPlane(ByVal objDoc As Object, ByVal intPlane As Integer) As String
        ' Parts and assemblies keep separate names, because SetPlaneNames reads them from each
        ' kind of document separately.
        Dim blnAssembly As Boolean = TypeOf objDoc Is SldWorks.AssemblyDoc
        Select Case intPlane
            Case 1
                Return If(blnAssembly, strFrontPlaneAssy, strFrontPlanePart)
            Case 2
                Return If(blnAssembly, strTopPlaneAssy, strTopPlanePart)
            Case 3
                Return If(blnAssembly, strRightPlaneAssy, strRightPlanePart)
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Reads the names of the first three planes of a new document (Front, Top, Right; they differ
    ''' with the language of the CAD program). A document with fewer planes keeps the old names.
    ''' </summary>
    Private Sub SetPlaneNames(ByVal objDoc As Object, ByVal blnAssembly As Boolean)
        Dim strNames(2) As String
        Dim intPlane As Integer = 0
        ' Walks the feature tree in order and keeps the names of the first three features of type
        ' RefPlane; the loop ends after the third or at the end of the tree.
        Dim objFeature As Object = objDoc.FirstFeature
        Do While objFeature IsNot Nothing And intPlane < 3
            If objFeature.GetTypeName = "RefPlane" Then
                strNames(intPlane) = objFeature.Name
                intPlane += 1
            End If
            objFeature = objFeature.GetNextFeature
        Loop
        If intPlane < 3 Then Exit Sub
        If blnAssembly Then
            strFrontPlaneAssy = strNames(0) : strTopPlaneAssy = strNames(1) : strRightPlaneAssy = strNames(2)
        Else
            strFrontPlanePart = strNames(0) : strTopPlanePart = strNames(1) : strRightPlanePart = strNames(2)
        End If
    End Sub

    ''' <summary>
    ''' The origin point of the part, selected by name like a plane in GetPlaneObjectByName.
    ''' Nothing when it cannot be selected.
    ''' </summary>
    Function GetOrigin(ByVal objCadPart As Object) As Object
        Dim objOrigin As Object = Nothing
        objCadPart.ClearSelection()
        ' The selection is read only when SelectByID reports success, and it is cleared on both
        ' paths, so nothing stays selected afterwards.
        If objCadPart.SelectByID(strPoint1atOriginPart, "EXTSKETCHPOINT", 0, 0, 0) = True Then
            objOrigin = objCadPart.SelectionManager.GetSelectedObject2(1)
        End If
        objCadPart.ClearSelection()
        Return objOrigin
    End Function

    ''' <summary>
    ''' Closes any open sketch and opens a new one on objPlane, or on the plane mPlane names when
    ''' objPlane is Nothing, and returns it. With ciPlaneFront and ciTop, objPlane is the sketch
    ''' already open in the part (CreateToothEntitiesOnly), and the entities go into it.
    ''' </summary>
    Private Function InsertNewSketch(ByVal objCadPart As Object, ByVal mPlane As PartFeaturesALL.PlanesCI, ByVal objPlane As Object) As Object
        ' For these two plane values, a plane object passed in is taken as an open sketch and
        ' returned as is, so no sketch is closed or opened.
        If (mPlane = PartFeaturesALL.PlanesCI.ciPlaneFront Or mPlane = PartFeaturesALL.PlanesCI.ciTop) And objPlane IsNot Nothing Then Return objPlane
        ' InsertSketch2(True) closes a sketch when one is active and opens one otherwise, so any
        ' open sketch is closed first; without this the call below would close it and not open a
        ' new one.
        DeactivateSketch(objCadPart)
        objCadPart.ClearSelection()
        If objPlane Is Nothing Then
            objCadPart.SelectByID(strPlane(objCadPart, mPlane), "PLANE", 0, 0, 0)
        Else
            objPlane.Select(True)
        End If
        ' The chosen plane is selected, so the new sketch opens on it; the selection is then
        ' cleared and the active sketch is returned.
        objCadPart.InsertSketch2(True)
        objCadPart.ClearSelection()
        Return objCadPart.GetActiveSketch2
    End Function

    ''' <summary>
    ''' Closes the sketch open in the part; does nothing when none is open.
    ''' </summary>
    Private Sub DeactivateSketch(ByVal objCadPart As Object)
        If objCadPart.GetActiveSketch2 IsNot Nothing Then objCadPart.InsertSketch2(True)
    End Sub

    ''' <summary>
    ''' The name of the last feature in the part's feature tree.
    ''' </summary>
    Private Function GetLastSWFeature(ByVal objCadPart As Object) As String
        ' Position 0 counted from the end of the tree is the most recently added feature.
        Return objCadPart.FeatureByPositionReverse(0).Name
    End Function

    ''' <summary>
    ''' Revolves around Axis and returns the new feature, or Nothing when the part or the axis is
    ''' Nothing, checked before anything is selected.
    ''' </summary>
    Private Function RevolveSketchCI(ByVal objPartCAD As Object,
                                     ByVal objSketch As Object,
                                     ByVal Axis As Object,
                                     ByVal Degrees As Double,
                                     ByVal strName As String,
                                     ByVal mIsCut As Boolean) As Object
        frmGearTrax.DrawStatusText("Revolving sketch: " & strName)

        Dim mRevolve As Object = Nothing

        If objPartCAD Is Nothing Then Return Nothing
        If Axis Is Nothing Then Return Nothing
        objPartCAD.ClearSelection()
        ' The axis is the only selected object once the selection has been cleared;
        ' FeatureRevolveCut cuts and FeatureRevolve adds material.
        Axis.Select(True)

        If mIsCut = True Then
            ' Degrees are multiplied by the radians per degree (pi / 180), so 360 becomes about
            ' 6.2832.
            mRevolve = objPartCAD.FeatureManager.FeatureRevolveCut(Degrees * 0.017453292519943295, False, 0, 0, 0, 1, 1)
        Else
            mRevolve = objPartCAD.FeatureManager.FeatureRevolve(Degrees * 0.017453292519943295, False, 0, 0, 0, 1, 1, 1)
        End If

        ' The feature is renamed only when one was made and a name was given.
        If mRevolve IsNot Nothing And strName <> "" Then mRevolve.name = strName

        ' Switching to the isometric view and zooming only change the display; any error there is
        ' ignored so the revolve is still returned.
        Try
            objPartCAD.ShowNamedView2("*Isometric", -1)
            objPartCAD.ViewZoomtoselection()
        Catch ex As Exception : End Try

        Return mRevolve
    End Function
    ''' <summary>
    ''' Extrudes or cuts with objSketch and returns the feature, or Nothing when objSketch is
    ''' Nothing or when no feature is made.
    ''' </summary>
    Private Function ExtrudeSketchCI(ByVal objPart As Object,
                                     ByVal objSketch As Object,
                                     ByVal mIsCut As Boolean,
                                     ByVal blnThroughAll As Boolean,
                                     ByVal dblDepth1 As Double,
                                     ByVal dblDepth2 As Double,
                                     ByVal mUnits As Double,
                                     ByVal strName As String,
                                     ByVal intSESide As Short) As Object

        frmGearTrax.DrawStatusText("Extruding sketch: " & strName)

        Dim mExtrude As SldWorks.Feature = Nothing

        If objSketch IsNot Nothing Then

            If mIsCut = True Then

                'hard coding here, interesting
                If blnThroughAll = True Then
                    ' The through-all cut uses fixed values and does not read dblDepth1 or
                    ' dblDepth2.
                    mExtrude = objPart.FeatureManager.FeatureCut(False, False, False, 1, 1, 0, 0, 0, 0, 0, 0, 0.1, 0.1, 0, 0, False, False, False, False, False)
                Else
                    ' When both depths are 0, no cut is made and Nothing is returned; otherwise
                    ' each depth is scaled, e.g. 5 with mUnits 0.001 gives 0.005.
                    If dblDepth1 = 0 And dblDepth2 = 0 Then
                    Else
                        mExtrude = objPart.FeatureManager.FeatureCut(False, False, False, 0, 0, dblDepth1 * mUnits, dblDepth2 * mUnits, 0, 0, 0, 0, 0.1, 0.1, 0, 0, False, False, False, False, False)
                    End If
                End If
            Else
                ' The same rule holds for a boss extrusion: two zero depths make no feature.
                If dblDepth1 = 0 And dblDepth2 = 0 Then
                Else
                    mExtrude = objPart.FeatureManager.FeatureExtrusion2(False, False, False, 0, 0, dblDepth1 * mUnits, dblDepth2 * mUnits, False, False, False, False, 0.01745329251994, 0.01745329251994, False, False, False, False, 1, 1, 1, 0, 0, False)
                End If
            End If

            If mExtrude IsNot Nothing And strName <> "" Then mExtrude.Name = strName

        End If

        Return mExtrude
    End Function
    ''' <summary>
    ''' Circular pattern of the feature named strFeature around the axis named strAxis, intTeeth
    ''' copies at dblSpacing; it works like PatternCircularCI but posts no status text.
    ''' </summary>
    Private Function PatternCircularCI2023(ByVal objCAD As Object,
                                       ByVal objPart As Object,
                                       ByVal strFeature As String,
                                       ByVal colFeatures As Collection,
                                       ByVal strAxis As String,
                                       ByVal objAxis As Object,
                                       ByVal intTeeth As Short,
                                       ByVal dblSpacing As Double,
                                       ByVal strName As String,
                                       ByVal blnGeoPattern As Boolean,
                                       ByVal PDforSEinUnits As Double) As Object

        ' Zero teeth returns Nothing before anything in the part changes.
        If intTeeth = 0 Then Return Nothing

        ' colFeatures must hold at least one item, since a Collection counts from 1 and item 1 is
        ' read.
        Dim objBaseFeature = colFeatures(1)
        Dim objPartDOC As SldWorks.ModelDoc2 = objPart
        Dim SelMgr As Object = objPart.SelectionManager

        PatternCircularCI2023 = Nothing

        objCAD.ActiveDoc.ActiveView.FrameState = 1

        Dim boolstatus, boolstatusAxis As Boolean

        objPartDOC.ActivateSelectedFeature()
        objPartDOC.ClearSelection2(True)

        ' The feature is selected first, replacing the selection with mark 4; the axis is then
        ' added with mark 1, so the pattern call sees both.
        boolstatus = objPartDOC.Extension.SelectByID2(strFeature, "BODYFEATURE", 0, 0, 0, False, 4, Nothing, 0)
        boolstatusAxis = objPartDOC.Extension.SelectByID2(strAxis, "AXIS", 0, 0, 0, True, 1, Nothing, 0)

        ' The pattern is made only when both selections succeeded; otherwise Nothing is returned.
        If boolstatus And boolstatusAxis Then
            PatternCircularCI2023 = objPartDOC.FeatureManager.FeatureCircularPattern2(intTeeth, dblSpacing, False, "NULL", blnGeoPattern)
            ' When the first call makes no pattern, it is tried once more with the blnGeoPattern
            ' flag flipped.
            If PatternCircularCI2023 Is Nothing Then PatternCircularCI2023 = objPartDOC.FeatureManager.FeatureCircularPattern2(intTeeth, dblSpacing, False, "NULL", Not blnGeoPattern)
            If PatternCircularCI2023 IsNot Nothing Then PatternCircularCI2023.name = strName
        End If

    End Function

    ''' <summary>
    ''' Circular pattern of the feature named strFeature around the axis named strAxis, intTeeth
    ''' copies at dblSpacing; returns the feature named strName, or Nothing when no pattern is made.
    ''' </summary>
    Private Function PatternCircularCI(ByVal objCAD As Object,
                                       ByVal objPart As Object,
                                       ByVal strFeature As String,
                                       ByVal colFeatures As Collection,
                                       ByVal strAxis As String,
                                       ByVal objAxis As Object,
                                       ByVal intTeeth As Short,
                                       ByVal intTeethGoNoGoSector As Short,
                                       ByVal dblSpacing As Double,
                                       ByVal strName As String,
                                       ByVal blnGeoPattern As Boolean,
                                       ByVal PDforSEinUnits As Double) As Object

        Dim boolstatus, boolstatusAxis As Boolean

        frmGearTrax.DrawStatusText("Creating pattern: " & strName)

        If intTeeth = 0 Then Return Nothing

        Dim objBaseFeature = colFeatures(1)
        Dim objPartDOC As SldWorks.ModelDoc2 = objPart
        Dim SelMgr As Object = objPart.SelectionManager

        PatternCircularCI = Nothing

        objCAD.ActiveDoc.ActiveView.FrameState = 1

        objPartDOC.ActivateSelectedFeature()
        objPartDOC.ClearSelection2(True)

        ' Same selection marks as in PatternCircularCI2023: feature with mark 4 replacing the
        ' selection, axis added with mark 1.
        boolstatus = objPartDOC.Extension.SelectByID2(strFeature, "BODYFEATURE", 0, 0, 0, False, 4, Nothing, 0)
        boolstatusAxis = objPartDOC.Extension.SelectByID2(strAxis, "AXIS", 0, 0, 0, True, 1, Nothing, 0)

        If boolstatus And boolstatusAxis Then
            PatternCircularCI = objPartDOC.FeatureManager.FeatureCircularPattern2(intTeeth, dblSpacing, False, "NULL", blnGeoPattern)
            ' The retry flips blnGeoPattern, so a pattern that fails one way is tried the other
            ' way once.
            If PatternCircularCI Is Nothing Then PatternCircularCI = objPartDOC.FeatureManager.FeatureCircularPattern2(intTeeth, dblSpacing, False, "NULL", Not blnGeoPattern)
            If PatternCircularCI IsNot Nothing Then PatternCircularCI.Name = strName
        End If

    End Function
    ''' <summary>
    ''' Mirrors the feature named strFeature about the Front, Top or Right plane and names the
    ''' mirror strName; other Plane values select no plane.
    ''' </summary>
    Private Function MirrorCI(ByVal objCAD As Object,
                               ByVal objPart As Object,
                               ByVal strFeature As String,
                               ByVal Plane As PartFeaturesALL.PlanesCI,
                               ByVal strName As String) As Object

        Dim objPartDOC As SldWorks.ModelDoc2 = objPart
        objCAD.ActiveDoc.ActiveView.FrameState = 1
        objPartDOC.ClearSelection2(True)
        Dim boolstatus As Boolean


        Select Case Plane
            Case PartFeaturesALL.PlanesCI.Front
                ' strPlane numbers 1, 2 and 3 match Front, Top and Right; the plane replaces the
                ' selection with mark 2, and the feature is then added with mark 1.
                boolstatus = objPartDOC.Extension.SelectByID2(strPlane(objPart, 1), "PLANE", 0, 0, 0, False, 2, Nothing, 0)
            Case PartFeaturesALL.PlanesCI.Top
                boolstatus = objPartDOC.Extension.SelectByID2(strPlane(objPart, 2), "PLANE", 0, 0, 0, False, 2, Nothing, 0)
            Case PartFeaturesALL.PlanesCI.Right
                boolstatus = objPartDOC.Extension.SelectByID2(strPlane(objPart, 3), "PLANE", 0, 0, 0, False, 2, Nothing, 0)
        End Select

        Dim objFeature As SldWorks.Feature
        boolstatus = objPartDOC.Extension.SelectByID2(strFeature, "BODYFEATURE", 0, 0, 0, True, 1, Nothing, 0)
        Dim objFeatureMgr As SldWorks.FeatureManager = objPartDOC.FeatureManager


        objFeature = objFeatureMgr.InsertMirrorFeature2(False, False, False, False, 0)
        If objFeature IsNot Nothing Then objFeature.Name = strName
        ' Returns Nothing in every case, so the mirror is reached afterwards only by its name.
        MirrorCI = Nothing

    End Function

    ''' <summary>
    ''' Linear pattern of the feature named strFeature along the axis named strAxis, intTeeth copies
    ''' dblSpacing apart; Nothing when intTeeth is 0 or either selection fails.
    ''' </summary>
    Private Function PatternLinearCI(ByVal objCAD As Object,
                                     ByVal objPart As Object,
                                     ByVal strFeature As String,
                                     ByVal colFeatures As Collection,
                                     ByVal strAxis As String,
                                     ByVal objAxis As Object,
                                     ByVal intTeeth As Short,
                                     ByVal dblSpacing As Double,
                                     ByVal strName As String) As Object
        frmGearTrax.DrawStatusText("Creating pattern: " & strName)

        If intTeeth = 0 Then Return Nothing

        Dim objPartDOC As SldWorks.ModelDoc2 = objPart
        Dim SelMgr As Object = objPart.SelectionManager

        PatternLinearCI = Nothing

        objCAD.ActiveDoc.ActiveView.FrameState = 1
        Dim boolstatus, boolstatusAxis As Boolean

        objPartDOC.ActivateSelectedFeature()
        objPartDOC.ClearSelection2(True)

        boolstatus = objPartDOC.Extension.SelectByID2(strFeature, "BODYFEATURE", 0, 0, 0, False, 4, Nothing, 0)
        boolstatusAxis = objPartDOC.Extension.SelectByID2(strAxis, "AXIS", 0, 0, 0, True, 1, Nothing, 0)

        If boolstatus And boolstatusAxis Then
            ' Unlike the circular patterns, this call is made once with no retry.
            PatternLinearCI = objPartDOC.FeatureManager.FeatureLinearPattern2(intTeeth, dblSpacing, 0, 0, True, False, "NULL", "NULL", False)
            If PatternLinearCI IsNot Nothing Then PatternLinearCI.name = strName
        End If

    End Function
    ''' <summary>
    ''' Adds an ellipse centred at the origin to the active sketch, with one axis end on X at A and
    ''' one on Y at B, both scaled; e.g. A 20, B 10, mUnits 0.001 give 0.02 and 0.01.
    ''' </summary>
    Private Function CreateEllipseCI(ByVal Part As Object,
                                     ByVal objBaseSketch As Object,
                                     ByVal A As Double,
                                     ByVal B As Double,
                                     mUnits As Double,
                                     ByVal Construction As Boolean) As Object

        Dim mObj As SldWorks.SketchSegment

        Try
            mObj = Part.SketchManager.CreateEllipse(0, 0, 0, A * mUnits, 0, 0, 0, B * mUnits, 0)
        Catch ex As Exception
            Return Nothing
        End Try

        ConstructionCI(mObj, Construction)

        Return mObj

    End Function
    Private Function CreateLineCI(ByVal Part As Object,
                                  ByVal objBaseSketch As Object,
                                  ByVal Xs As Double,
                                  ByVal Ys As Double,
                                  ByVal Zs As Double,
                                  ByVal objStartPoint As Object,
                                  ByVal Xe As Double,
                                  ByVal Ye As Double,
                                  ByVal Ze As Double,
                                  ByVal objEndPoint As Object,
                                  mUnits As Double,
                                  ByVal Construction As Boolean) As Object

        Dim mObj As SldWorks.SketchSegment

        Try
            ' All six coordinates are scaled by mUnits; if the call throws, Nothing is returned
            ' before the construction flag is set.
            mObj = Part.CreateLine2(Xs * mUnits, Ys * mUnits, Zs * mUnits, Xe * mUnits, Ye * mUnits, Ze * mUnits)
        Catch ex As Exception
            Return Nothing
        End Try

        ConstructionCI(mObj, Construction)

        Return mObj

    End Function
    ''' <summary>
    ''' Draws a chain of lines through the points in myArray, stored as x, y pairs, after turning
    ''' each point by RotateRad; returns the last line made, or Nothing when there are fewer than
    ''' two points.
    ''' </summary>
    Public Function CreateSeriesofLines(ByVal objCadPart As Object,
                                        ByVal objSketch As Object,
                                        ByVal myArray() As Double,
                                        ByVal mUnits As Double,
                                        ByVal Construction As Boolean,
                                        ByVal Fixed As Boolean,
                                        ByVal RotateRad As Single) As Object

        Dim objCAD As SldWorks.SldWorks = GetCAD()
        CreateSeriesofLines = Nothing

        Dim objPart As Object = objCadPart
        objPart.ClearSelection()

        Dim i As Short

        Dim objSketchMgr As SldWorks.ISketchManager = objPart.SketchManager

        ' Each pass joins point i/2 to the next point, so 6 values (three points) give i = 0 and
        ' 2, which makes two lines.
        For i = 0 To myArray.Length - 3 Step 2
            ' x' = x cos r + y sin r and y' = -x sin r + y cos r turn points clockwise; e.g. (1,
            ' 0) with r = pi / 2 becomes (0, -1).
            Dim x1 As Double = myArray(i) * Cos(RotateRad) + myArray(i + 1) * Sin(RotateRad)
            Dim y1 As Double = -myArray(i) * Sin(RotateRad) + myArray(i + 1) * Cos(RotateRad)
            Dim x2 As Double = myArray(i + 2) * Cos(RotateRad) + myArray(i + 3) * Sin(RotateRad)
            Dim y2 As Double = -myArray(i + 2) * Sin(RotateRad) + myArray(i + 3) * Cos(RotateRad)

            CreateSeriesofLines = objSketchMgr.CreateLine(x1 * mUnits, y1 * mUnits, 0, x2 * mUnits, y2 * mUnits, 0)
            ' Each line is fixed when Fixed is set, and the construction flag is applied to every
            ' line, one line at a time.
            If Fixed = True Then ConstraintFixedCI(objCadPart, objSketch, CreateSeriesofLines)
            ConstructionCI(CreateSeriesofLines, Construction)
        Next i

    End Function

End Module
