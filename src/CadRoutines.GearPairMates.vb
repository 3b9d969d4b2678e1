Imports SldWorks

Partial Module CadRoutines

#Region "Mating"

    ''' <summary>
    ''' Mates two gears end to end: their front planes coincide or sit apart by the plane distance,
    ''' then a gear mate links their Axis1 entities.
    ''' </summary>
    Public Sub AddCadSimpleGearZMate(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, PlaneDistanceMeters As Double, strPart1 As String, strTrailer1 As String, strPart2 As String, strTrailer2 As String, blnFlipGearDir As Boolean)
        'THIS ROUTINE MATES TWO GEARS END TO END
        'CHECK THE STANDDARD PLANE
        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swSelMgr As Object
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim intErrorCode As Long

        ' Part name plus trailer forms the component name used after "@" in each selection string.
        strPart1 = strPart1 + strTrailer1
        strPart2 = strPart2 + strTrailer2
        swAssy = objAssy

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        'THIS ROUTINE MATES THE SIMPLE GEARS ZSTUB PLANE TO THE NEXT ZSTUB PLANE
        'SELECT THE END PLANES
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" + strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        ' Append is True here, so both planes form the pair the next mate acts on; the first call
        ' starts a new selection.
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" + strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' Zero distance gives a coincident mate (type 0); any other value gives a distance mate
        ' (type 5).
        If PlaneDistanceMeters = 0 Then
            myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        Else
            ' The sign only sets the flip and the distance is always positive, so -0.005 gives
            ' flip True and 0.005 m.
            swAssy.AddMate(5, 0, PlaneDistanceMeters < 0, Math.Abs(PlaneDistanceMeters), 0)
        End If
        ' Clearing between mates keeps one mate's entities out of the next selection.
        swAssy.ClearSelection2(True)

        'ADD AXIS MATE THAT LIES BETWEEN THE GEARS
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' Gear mate (type 10) uses teeth1/1000 over teeth2/1000, so the ratio is teeth1:teeth2; 20
        ' and 40 teeth give 0.02:0.04, that is 1:2. 0.5235987755983 is pi/6, 30 degrees in
        ' radians.
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        'ADDS THE GEAR MATE BETWEEN THE TWO AXES
        myMate = swAssy.AddMate2(10, -1, blnFlipGearDir, 0.001, 0#, 0#, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, intErrorCode)
    End Sub

    ''' <summary>
    ''' Places a face gear beside its mate using the X and Y offsets and the assembly planes, then
    ''' links their turning with a reversed gear ratio.
    ''' </summary>
    Public Sub AddCadFaceGearMates(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, XDistanceMeters As Double, YDistanceMeters As Double, PlaneDistanceMeters As Double, sngRotationRAD As Single, strPart1 As String, intInstance1 As Int16, strPart2 As String, intInstance2 As Int16, strAssyName As String)
        'THIS ROUTINE MATES TWO GEARS SIDE BY SIDE
        'MODIFIED SEPT 30 2010 BECAUSE ANOTHER MATE WAS ADDED TO THE GEAR FOR POINT LOCATION

        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swSelMgr As Object
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim dblCenterDistance As Double
        Dim strInst1 As String
        Dim strInst2 As String
        Dim intErrorCode As Long

        ' Builds the component name, so part "Gear", instance 2 and assembly "Main" give
        ' "Gear-2@Main", and the axis is picked as "Axis1@Gear-2@Main".
        strInst1 = "-" + intInstance1.ToString + "@" + strAssyName
        strInst2 = "-" + intInstance2.ToString + "@" + strAssyName
        strPart1 = strPart1 + strInst1
        strPart2 = strPart2 + strInst2
        swAssy = objAssy

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        ' SELECT '3D' AXIS' FOR THE FIRST GEAR

        'SELECTS AND SETS THE CENTER DISTANCE TO BE EQUAL TO THE HYPOTENUCE OF THE X AND Y COORDS TO KEEP PITCH DIAMETERS TANGENT
        dblCenterDistance = Math.Sqrt(XDistanceMeters ^ 2 + YDistanceMeters ^ 2)

        'SELECTS THE GEARS AXIS MATES WITH THIS ALREADY ITS CENTERED
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' If this mate throws, the error is dropped and the remaining mates are still added.
        Try
            myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1#, 1#, 0, 0, 0, intErrorCode)
        Catch ex As Exception

        End Try

        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        'ADDS THE MATE BTWN AXIS AND TOP PLANE
        myMate = swAssy.AddMate2(5, 0, YDistanceMeters < 0, Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)

        'CLEARS THE SELECTION
        swAssy.ClearSelection2(True)

        'SELECTS THE FRONT PLANE
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" + strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        swAssy.AddMate2(5, 0, XDistanceMeters >= 0, Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        'SELECT THE RIGHT PLANE
        result = swModel.Extension.SelectByID2(strRightPlanePart + "@" + strPart2, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' AddMate3 with ForPositioningOnly True moves the part into place with an anti-aligned
        ' coincident mate and keeps no mate afterward.
        myMate = swAssy.AddMate3(0, 1, True, 0, 0, 0, 0.001, 0.001, 0, 0, 0, True, intErrorCode)

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)
        swAssy.ClearSelection2(True)

        ' ADD AXIS MATE THAT LIES BETWEEN THE GEARS SELECT THE TWO AXIS'S
        result = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' The second tooth count is negated, so 30 and 60 teeth give 0.03 over -0.06.
        result = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        'gear 1 is cw so this is ccw
        myMate = swAssy.AddMate3(10, 2, False, 0.001, 0.001, 0.001, dblTeeth1 / 1000, -dblTeeth2 / 1000, 0.001, 0.001, 0.001, False, intErrorCode)


    End Sub

    ''' <summary>
    ''' Mates a helical gear to a worm: planes and axis are placed, the center distance and rotation
    ''' angle set, then a gear mate links the two axes.
    ''' </summary>
    Public Sub AddCadHelicalToWormMates(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, CenterDistanceMeters As Double, sngRotationRAD As Single, strPart1 As String, intInstance1 As Int16, strPart2 As String, intInstance2 As Int16, strJoinedPart As String, strAssyName As String, blnFlipGearMate As Boolean)

        'THIS ROUTINE MATES TWO GEARS SIDE BY SIDE
        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swSelMgr As Object
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim strInst1 As String
        Dim strInst2 As String
        Dim intErrorCode As Long
        Dim sngAngle As Double

        My.Forms.frmGearTrax.DrawStatusText("Adding worm mates")

        'ADDS INSTANCE INFO TO PART NAMES
        strInst1 = "-" + intInstance1.ToString + "@" + strAssyName
        strInst2 = "-" + intInstance2.ToString + "@" + strAssyName
        strPart1 = strPart1 + strInst1
        strPart2 = strPart2 + strInst2
        swAssy = objAssy

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        ' With no active document the routine returns before any mate is added.
        If swModel Is Nothing Then Return
        swSelMgr = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1#, 1#, 0, 0, 0, intErrorCode)

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' Center distance is always passed as a positive value, with the side set by flip True.
        myMate = swAssy.AddMate2(5, 0, True, Math.Abs(CenterDistanceMeters), Math.Abs(CenterDistanceMeters), Math.Abs(CenterDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        'NEXT, SELECT THE LEFT PLANE ON THE PART THAT ISNT 0,0,0 LOCATED
        result = swModel.Extension.SelectByID2(strRightPlanePart + "@" + strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The sign of the rotation is dropped, so -0.3 rad and 0.3 rad give the same angle mate.
        sngAngle = Math.Abs(sngRotationRAD)
        ' Angle mate (type 6) used only to position the part; no angle mate stays in the assembly.
        myMate = swAssy.AddMate3(6, 0, True, 0, 0, 0, 0.001, 0.001, sngAngle, sngAngle, sngAngle, True, intErrorCode)

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        'NEXT, SELECTS THE AXIS MATES WITH THIS ALREADY ITS CENTERED
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ''ADDS THE GEAR MATE BETWEEN THE TWO AXES
        myMate = swAssy.AddMate2(10, -1, blnFlipGearMate, 0.001, 0#, 0#, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, intErrorCode)

    End Sub

    ''' <summary>
    ''' Mates two gears side by side: the first gear's axis is set off from two assembly planes by Y
    ''' and X, the front planes are joined, then a gear mate links the axes.
    ''' </summary>
    Public Sub AddCadGearMates(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, XDistanceMeters As Double, YDistanceMeters As Double, PlaneDistanceMeters As Double, sngRotationRAD As Single, strPart1 As String, intInstance1 As Int16, strPart2 As String, intInstance2 As Int16, strJoinedPart As String, strAssyName As String)
        'THIS ROUTINE MATES TWO GEARS SIDE BY SIDE
        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swSelMgr As Object
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim dblCenterDistance As Double
        Dim strInst1 As String
        Dim strInst2 As String
        Dim intErrorCode As Long

        My.Forms.frmGearTrax.DrawStatusText("Adding gear mates")

        ' ADDS INSTANCE INFO TO PART NAMES
        strInst1 = "-" + intInstance1.ToString + "@" + strAssyName
        strInst2 = "-" + intInstance2.ToString + "@" + strAssyName
        strPart1 = strPart1 + strInst1
        strPart2 = strPart2 + strInst2
        swAssy = objAssy

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        If swModel Is Nothing Then Return
        swSelMgr = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        'MATES THE TWO GEARS ROTATED AXIS
        'SELECTS AND SETS THE CENTER DISTANCE TO BE EQUAL TO THE HYPOTENUCE OF THE X AND Y COORDS TO KEEP PITCH DIAMETERS TANGENT
        dblCenterDistance = Math.Sqrt(XDistanceMeters ^ 2 + YDistanceMeters ^ 2)

        'SELECTS THE GEARS AXIS MATES WITH THIS ALREADY ITS CENTERED
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        'ADDDS THE MATE BTWN AXIS AND TOP/BOTTOM PLANE (DEPENDING UPON DESIGN)
        If YDistanceMeters < 0 Then
            myMate = swAssy.AddMate2(5, 0, True, Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)
        Else
            myMate = swAssy.AddMate2(5, 0, False, Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)
        End If

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        'DETERMINES IF IT NEEDS A POSITIVE OR NEGATIVE CENTER DISTANCE
        If XDistanceMeters > 0 Then
            myMate = swAssy.AddMate2(5, 0, False, Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)
        Else
            myMate = swAssy.AddMate2(5, 0, True, Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)
        End If

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        'ADD PLANE TO PLANE MATE
        If strJoinedPart = "" Then
            result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        Else
            Dim strFrontPlane As String = "OffsetPlane" + strJoinedPart
            result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            result = swModel.Extension.SelectByID2(strFrontPlane + "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        End If
        ' Zero gives a coincident mate; a positive distance is passed with flip True.
        If PlaneDistanceMeters = 0 Then
            myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        ElseIf PlaneDistanceMeters > 0 Then
            swAssy.AddMate2(5, 0, True, PlaneDistanceMeters, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        Else
            swAssy.AddMate2(5, 0, False, Math.Abs(PlaneDistanceMeters), 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        End If

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        'DESELECTS THE SELECTION
        swAssy.ClearSelection2(True)

        'NEXT, SELECTS THE AXIS MATES WITH THIS ALREADY ITS CENTERED
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ''ADDS THE GEAR MATE BETWEEN THE TWO AXES

        myMate = swAssy.AddMate2(10, -1, False, 0.001, 0#, 0#, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, intErrorCode)

    End Sub


    ''' <summary>
    ''' Mates two sprockets or pulleys on one belt or chain, placed like AddCadGearMates by the X and Y
    ''' offsets and the plane distance. The gear mate is flipped, because a belt turns both wheels
    ''' the same way.
    ''' </summary>
    Public Sub AddCadBeltOrChainMates(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, XDistanceMeters As Double, YDistanceMeters As Double, PlaneDistanceMeters As Double, strPart1 As String, strTrailer1 As String, strPart2 As String, strTrailer2 As String)
        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim intErrorCode As Long

        My.Forms.frmGearTrax.DrawStatusText("Adding belt or chain mates")

        strPart1 = strPart1 + strTrailer1
        strPart2 = strPart2 + strTrailer2
        swAssy = objAssy

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        If swModel Is Nothing Then Return

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        'AXIS OF THE FIRST WHEEL FROM THE TOP AND THE RIGHT PLANES
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(5, 0, YDistanceMeters < 0, Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(5, 0, XDistanceMeters <= 0, Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        'FRONT PLANES TOGETHER OR APART BY THE PLANE DISTANCE
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If PlaneDistanceMeters = 0 Then
            myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        Else
            myMate = swAssy.AddMate2(5, 0, PlaneDistanceMeters > 0, Math.Abs(PlaneDistanceMeters), 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        End If
        swAssy.ClearSelection2(True)

        'GEAR MATE BETWEEN THE TWO AXES, TURNING THE SAME WAY
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(10, -1, True, 0.001, 0#, 0#, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, intErrorCode)
        swAssy.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Mates a worm wheel to its worm (the worm is placed by AddCadNoneMate), written like
    ''' AddCadHelicalToWormMates: the wheel stands across the worm at the center distance, the wheel
    ''' is turned by sngRotationRAD and the worm by sngMoveRAD into mesh (for positioning only), and a
    ''' gear mate links them in the ratio of teeth to threads, reversed for a left hand set.
    ''' </summary>
    Public Sub AddCadWormsMates(objAssy As Object, intTeeth As Integer, intThreads As Integer, Direction As WormGearSet.Direction, CenterDistanceMeters As Double, sngRotationRAD As Single, sngMoveRAD As Single, strWheel As String, strWorm As String)
        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim intErrorCode As Long

        My.Forms.frmGearTrax.DrawStatusText("Adding worm mates")

        swAssy = objAssy
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        If swModel Is Nothing Then Return

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        'WHEEL FRONT PLANE ON THE ASSEMBLY RIGHT PLANE, ITS AXIS ON THE FRONT PLANE
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strWheel, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strWheel, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        'CENTER DISTANCE FROM THE TOP PLANE, WHICH HOLDS THE WORM AXIS
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strWheel, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(5, 0, True, Math.Abs(CenterDistanceMeters), Math.Abs(CenterDistanceMeters), Math.Abs(CenterDistanceMeters), 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        'TURN THE WHEEL AND THE WORM INTO MESH, FOR POSITIONING ONLY
        result = swModel.Extension.SelectByID2(strRightPlanePart + "@" + strWheel, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate3(6, 0, True, 0, 0, 0, 0.001, 0.001, Math.Abs(sngRotationRAD), Math.Abs(sngRotationRAD), Math.Abs(sngRotationRAD), True, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2(strRightPlanePart + "@" + strWorm, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate3(6, 0, True, 0, 0, 0, 0.001, 0.001, Math.Abs(sngMoveRAD), Math.Abs(sngMoveRAD), Math.Abs(sngMoveRAD), True, intErrorCode)
        swAssy.ClearSelection2(True)

        'GEAR MATE: ONE WHEEL TURN PER TEETH/THREADS WORM TURNS
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strWheel, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strWorm, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(10, -1, Direction <> WormGearSet.Direction.Right_Hand, 0.001, 0#, 0#, intTeeth / 1000, intThreads / 1000, 0.001, 0.5235987755983, 0.5235987755983, intErrorCode)
        swAssy.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Puts the nut on the screw: axes and front planes together, then a screw mate that moves the
    ''' nut one lead (pitch × starts, in meters) per turn.
    ''' </summary>
    Public Sub AddCadAcmeNutMates(objAssy As Object, objACME As ACMEScrewThreadSet, strScrew As String, strNut As String)
        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim intErrorCode As Long
        Dim dblLeadMeters As Double = objACME.dblPitch * objACME.intStarts * CadScale(objACME, CadUnits.ciM)

        My.Forms.frmGearTrax.DrawStatusText("Adding screw mates")

        swAssy = objAssy
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        If swModel Is Nothing Then Return

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strNut, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strScrew, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strNut, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strScrew, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, False, 0, 0, 0, 1, 1, 0, 0, 0, True, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strNut, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strScrew, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate3(swMateType_e.swMateScrew, -1, objACME.Hand_Direction <> ACMEScrewThreadSet.Direction.Right_Hand, dblLeadMeters, 0, 0, 1, 1, 0, 0, 0, False, intErrorCode)
        swAssy.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Mates a cycloidal disc (strPart1) inside its pin ring or internal lobes (strPart2): the ring
    ''' on the assembly axis, the disc beside it with its axis off by the eccentric radius (in
    ''' inches), front planes together, and a gear mate in the ratio of the two tooth counts.
    ''' </summary>
    Public Sub AddCadCycloidalMates(objAssy As Object, objCS As CycloidalSet, strPart1 As String, strPart2 As String, intTeeth1 As Short, intTeeth2 As Short, dblEccentricRadius As Double)
        Dim result As Boolean
        Dim myMate As Object
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swApp As SldWorks.SldWorks
        Dim intErrorCode As Long
        Dim dblEccentricMeters As Double = dblEccentricRadius * 0.0254

        My.Forms.frmGearTrax.DrawStatusText("Adding cycloidal mates")

        swAssy = objAssy
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        If swModel Is Nothing Then Return

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        'RING ON THE ASSEMBLY AXIS
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart2, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart2, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        'DISC AXIS OFF THE TOP PLANE BY THE ECCENTRIC RADIUS, ON THE RIGHT PLANE
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If dblEccentricMeters = 0 Then
            myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        Else
            myMate = swAssy.AddMate2(5, 0, False, Math.Abs(dblEccentricMeters), Math.Abs(dblEccentricMeters), Math.Abs(dblEccentricMeters), 1, 1, 0, 0, 0, intErrorCode)
        End If
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2(strFrontPlanePart + "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, intErrorCode)
        swAssy.ClearSelection2(True)

        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        result = swModel.Extension.SelectByID2("Axis1" + "@" + strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        myMate = swAssy.AddMate2(10, -1, False, 0.001, 0#, 0#, intTeeth1 / 1000, intTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, intErrorCode)
        swAssy.ClearSelection2(True)

    End Sub


#End Region

End Module
