' Builds mates between gear, rack and cutter components in a SolidWorks assembly, each routine
' covering one kind of gear set. Every routine follows the same steps: get the application through
' GetCAD and the active document, select two entities by name with SelectByID2 (the second call
' appends to the first), call one of the AddMate variants, then clear the selection before the
' next pair. Selections go through the active document while mates are added through objAssy, so
' the assembly passed in has to be the active document. Entity names come from module-level
' plane-name strings, the strPlane helper and component names with their instance or trailer
' suffixes.
Option Strict Off
Option Explicit On

Imports SldWorks
Imports Microsoft.Win32
Imports System.Math
Imports gt = GearTrax.GlobalVariables

Partial Module CadRoutines

    ''' <summary>
    ''' Locates one cutter instance in InterimAssy with three mates: a plane coincidence, a distance
    ''' from the origin point (the centre distance), and a distance plus an angle that place the
    ''' cutter along the base line. The cutter is addressed as strCutter-intInstance, so each
    ''' instance gets its own set of mates.
    ''' </summary>
    Public Sub AddCadWormCutterMatesRev1(objAssy As Object, dblPitchDiaMeters As Double,
                                         dblCDMeters As Double, dblBaseLineDistMeters As Double,
                                         strCutter As String, intInstance As Short, Direction As WormGearSet.Direction)

        Dim swAssy As AssemblyDoc = objAssy
        Dim boolstatus As Boolean
        Dim longstatus As Integer
        Dim varMate As Object

        Dim swApp As SldWorks.SldWorks
        Dim swModel As ModelDoc2
        Dim objSelMgr As Object 'ISelectionMgr

        Dim dblMateExtension As Double

        ' Selection and mating both depend on the active document; swModel is used for SelectByID2
        ' and swAssy for AddMate.
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        objSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        swAssy.ClearSelection2(True)
        ' Make the top plane of the face gear coincident with the face of the cutter 
        boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Mate type 0 is coincident, and align 2 lets SolidWorks pick the closest alignment.
        varMate = swAssy.AddMate2(0, 2, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        boolstatus = swModel.Extension.SelectByID2(strPoint1atOriginAssy, "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Only the first instance is pulled in by 0.00001 m; every other instance is mated at the
        ' full centre distance.
        If intInstance = 1 Then
            dblCDMeters = dblCDMeters - 0.00001
        End If

        ' Distance mate with upper and lower limits equal to the distance, flipped, and not
        ' positioning-only, so it stays in the feature tree.
        varMate = swAssy.AddMate3(5, 0, True, dblCDMeters, dblCDMeters, dblCDMeters, 1, 1, 0, 0, 0, False, longstatus)
        swAssy.ClearSelection2(True)

        ' Make a line from the base line of the gear pair to the center of the cutter 
        boolstatus = swModel.Extension.SelectByID2(strPoint1atOriginAssy, "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)
        ' CutterPlane is a plane inside the cutter part, so the path is
        ' plane@component-instance@assembly.
        boolstatus = swModel.Extension.SelectByID2("CutterPlane@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        varMate = swAssy.AddMate3(5, 0, True, dblBaseLineDistMeters, dblBaseLineDistMeters, dblBaseLineDistMeters, 1, 1, 0, 0, 0, False, longstatus)
        swAssy.ClearSelection2(True)

        ' Make the cutter centerplane and the outer right plane of the face gear parallel 
        boolstatus = swModel.Extension.SelectByID2("CutterPlane@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The division by pi cancels the multiplication by pi, so the angle is 2 * base line /
        ' pitch diameter, the arc length turned into radians on the pitch radius. For example,
        ' 0.01 m on a 0.05 m pitch diameter gives 0.4 rad.
        dblMateExtension = dblBaseLineDistMeters / ((dblPitchDiaMeters * PI)) * PI * 2
        ' Angle mate (type 6), closest alignment and flipped, with the computed angle and both its
        ' limits set to the same value.
        varMate = swAssy.AddMate3(6, 2, True, 0, 0, 0, 1, 1, dblMateExtension, dblMateExtension, dblMateExtension, False, longstatus)
        swAssy.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Mates cutter instance 1 to the wheel using the older AddMate call, then stops and waits for
    ''' the user to create the rack mate by hand.
    ''' </summary>
    Public Sub AddCadWormCutterMates(objAssy As Object, dblPitchDia As Double, dblCDMeters As Double,
                                     dblStartHob As Double, strWheel As String, strCutter As String, Direction As WormGearSet.Direction)

        Dim swAssy As AssemblyDoc = objAssy
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim varMate2 As Object

        Dim swApp As SldWorks.SldWorks
        Dim swModel As ModelDoc2
        Dim objSelMgr As Object 'ISelectionMgr
        Dim swMate As SldWorks.Mate2


        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        objSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        swAssy.ClearSelection2(True)

        ' Make the vertical plane of the face gear coincident with the center plane of the cutter 
        boolstatus = swModel.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strCutter & "-1@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' A zero centre distance gives a plain coincident mate, and any other value gives a
        ' distance mate of that length.
        If dblCDMeters = 0 Then
            swMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
            varMate2 = swMate
        Else
            varMate2 = swAssy.AddMate(5, 0, False, dblCDMeters, 0)
        End If

        ' Make a line the from end of the hob to the center of the face gear 
        boolstatus = swModel.Extension.SelectByID2("CutterPlane@" & strCutter & "-1@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("CutterStartPlane", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The hob start is scaled before use; for example, dblStartHob = 0.2 gives a 0.02 m
        ' distance mate.
        varMate2 = swAssy.AddMate(5, 0, True, dblStartHob * 0.1, 0)
        swAssy.ClearSelection2(True)

        ' Make the centerlines of the face gears coincident with the throat casting 
        boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strCutter & "-1@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        swMate = swAssy.AddMate2(0, 2, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        varMate2 = swMate

        ' The cutter axis and the wheel's sketch arc are selected with marks 64 and 128 so the two
        ' entities carry distinct marks for the mate the user adds next.
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strCutter & "-1@InterimAssy", "AXIS", 0, 0, 0, False, 64, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Arc1@AuxiliarySketchWormGearSet01@WormWheel-1@InterimAssy", "EXTSKETCHSEGMENT", 0, 0, 0, True, 128, Nothing, 0)
        ' The message box is modal, so the selection stays in place until the user clicks OK; only
        ' then is it cleared.
        MessageBox.Show("Manually add the rack mate now, then click OK to continue.", "GearTrax", MessageBoxButtons.OK)
        swAssy.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Sets the rack's planes against the pinion and assembly planes, temporarily fixes both parts,
    ''' and adds a rack-pinion mate using the pitch diameter.
    ''' </summary>
    Public Sub AddCadRackToGearMates(objAssy As Object, dblPitchDia As Double, dblCD As Double,
                                     PlaneDistanceMeters As Double,
                                     dblHalfPitch As Double, strRack As String, strPinion As String,
                                     strArcName As String)

        My.Forms.frmGearTrax.DrawStatusText("Adding rack mates")

        Dim swAssy As AssemblyDoc = objAssy
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim varMate2 As Object

        Dim swApp As SldWorks.SldWorks
        Dim swModel As ModelDoc2
        Dim objSelMgr As Object 'ISelectionMgr
        Dim swMate As SldWorks.Mate2

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        ' Stops before any selection when no document is open.
        If swModel Is Nothing Then
            Exit Sub
        End If
        objSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strRack, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPinion, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        If PlaneDistanceMeters = 0 Then
            swMate = swAssy.AddMate2(0, 0, True, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
            varMate2 = swMate
        Else
            ' Distance mate with align 1. The sign of PlaneDistanceMeters chooses the flip and its
            ' magnitude gives the length, so -0.005 gives a flipped 0.005 m mate.
            varMate2 = swAssy.AddMate(5, 1, PlaneDistanceMeters < 0, Abs(PlaneDistanceMeters), 0)
        End If
        swAssy.ClearSelection2(True)

        swAssy.ClearSelection2(True)
        'Second part of mate 1
        boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strRack, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Puts the rack's right plane at the centre distance dblCD from the assembly plane that
        ' strPlane returns for index 3.
        varMate2 = swAssy.AddMate2(5, 0, True, dblCD, dblCD, dblCD, 1, 1, 0, 0, 0, longstatus)
        swAssy.ClearSelection2(True)

        swAssy.ClearSelection2(True)

        'Second part of mate 2
        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strRack, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The last argument makes this half-pitch distance positioning-only: it shifts the rack by
        ' half a pitch but adds no lasting mate.
        varMate2 = swAssy.AddMate3(5, 0, True, dblHalfPitch, dblHalfPitch, dblHalfPitch, 1, 1, 0, 0, 0, True, longstatus)
        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2(strRack, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        ' Both the rack and the pinion are fixed while the rack-pinion mate is created, so solving
        ' that mate cannot drag either part out of the position set above.
        swModel.FixComponent()
        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2(strPinion, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        swModel.FixComponent()
        swAssy.ClearSelection2(True)

        ' Make the rack axis coincident with the rack arc 
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strRack, "AXIS", 0, 0, 0, True, 64, Nothing, 0)
        ' The arc is picked at explicit model coordinates and given mark 128, while the rack axis
        ' carries mark 64, so the two selections stay distinguishable.
        boolstatus = swModel.Extension.SelectByID2(strArcName & "@" & strPinion, "EXTSKETCHSEGMENT", -0.01005700731183, 0.02332416352047, 0, True, 128, Nothing, 0)

        ' The first two characters of RevisionNumber are read as a number; "27..." gives 27 and
        ' takes the feature-data path, while 26 or lower falls back to AddMate3.
        If Val(Left(swApp.RevisionNumber, 2)) > 26 Then
            Dim swMateFeatData As SldWorks.RackPinionMateFeatureData

            ' 13 is the rack-pinion mate type; the returned data object is filled in and passed to
            ' CreateMate, which uses the current selection.
            swMateFeatData = swModel.CreateMateData(13)

            swMateFeatData.DiameterType = 0
            swMateFeatData.DiameterVal = dblPitchDia
            swMateFeatData.Reverse = False
            Dim swFeat As SldWorks.Feature = swModel.CreateMate(swMateFeatData)
            swModel.ClearSelection2(True)
            swModel.EditRebuild3()
        Else
            ' On the older path the pitch diameter goes in the gear-ratio numerator slot of
            ' AddMate3 for mate type 13.
            varMate2 = swAssy.AddMate3(13, 1, False, 0, 0, 0, dblPitchDia, 1, 0, 0, 0, False, longstatus)
            swAssy.ClearSelection2(True)
        End If

        ' The fixes set before the rack-pinion mate are released here so both parts move freely
        ' again under their mates.
        boolstatus = swModel.Extension.SelectByID2(strRack, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        swModel.UnfixComponent()
        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2(strPinion, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        swModel.UnfixComponent()
        swAssy.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Mates a bevel pair: shared origin, axis in the top plane, pitch-angle mate between the axes,
    ''' a half-tooth positioning angle for an even tooth count on gear 2, and a gear mate using the
    ''' tooth counts.
    ''' </summary>
    Public Sub AddCadBevelGearMates(objAssy As Object, intTeeth1 As Integer, intTeeth2 As Integer, dblPitchAngle As Double,
                                    strPart1 As String, strPart2 As String, strTrailer1 As String, strTrailer2 As String)

        Dim swAssy As AssemblyDoc
        Dim boolstatus As Boolean
        Dim longstatus As Long

        ' With Option Strict Off the assignment is a runtime conversion, so a non-assembly object
        ' throws here and the routine returns without adding mates.
        Try
            swAssy = objAssy
        Catch ex As Exception
            'may no longer be in an assembly
            Exit Sub
        End Try

        Dim swApp As SldWorks.SldWorks
        Dim swModel As ModelDoc2
        Dim objSelMgr As Object 'ISelectionMgr

        Dim varMate2 As Object
        Dim swMate As SldWorks.Mate2

        Dim dblMateAngle As Double

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2

        objSelMgr = swModel.SelectionManager

        ' Failing to set the frame state is ignored so that the mating can still continue.
        Try
            swApp.ActiveDoc.ActiveView.FrameState = 1
        Catch ex As Exception
            'no active doc
        End Try

        'Same origin point coincident
        boolstatus = swModel.Extension.SelectByID2("Point1@Origin", "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)
        ' The assembly origin point and the origin point of strPart1 are selected together for a
        ' coincident mate.
        boolstatus = swModel.Extension.SelectByID2("Point1@Origin" & "@" & strPart1, "EXTSKETCHPOINT", 0, 0, 0, True, 0, Nothing, 0)
        swMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        varMate2 = swMate
        swAssy.ClearSelection2(True)
        'End Same origin point coincident

        'Gears intersecting plane coincident
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)

        boolstatus = swModel.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        swMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        varMate2 = swMate
        swAssy.ClearSelection2(True)
        'End Gears intersecting plane coincident

        'Angle coincident
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Degrees to radians; a 45 degree pitch angle gives about 0.7854 rad.
        dblMateAngle = dblPitchAngle * (PI / 180)
        varMate2 = swAssy.AddMate3(6, -1, False, 0, 0, 0, 1 / 1000, 1 / 1000, dblMateAngle, dblMateAngle, dblMateAngle, False, longstatus)

        'If even count, center angle instead of cone tip coincident
        If IsEven(intTeeth2) Then
            boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            ' PI / teeth is half the angular tooth pitch of gear 1; for example, 20 teeth give
            ' about 0.157 rad (9 degrees).
            dblMateAngle = PI / intTeeth1
            ' Positioning-only, so this rotation lines up the teeth once and leaves no angle mate
            ' behind.
            varMate2 = swAssy.AddMate3(6, 0, False, 0, 0, 0, 1 / 1000, 1 / 1000, dblMateAngle, dblMateAngle, dblMateAngle, True, longstatus)
        End If

        swAssy.ClearSelection2(True)
        'End Angle coincident

        'Distance limit between gear teeth tips
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Gear mate (type 10). Dividing both counts by 1000 keeps their ratio, so 20 and 40 teeth
        ' still mesh at 1:2.
        varMate2 = swAssy.AddMate2(10, -1, False, 1 / 1000, 0, 0, intTeeth1 / 1000, intTeeth2 / 1000, 1 / 1000, 0.5235987755983, 0.5235987755983, longstatus)
        swAssy.ClearSelection2(True)
        'End Distance limit between gear teeth tips

    End Sub

    ''' <summary>
    ''' Puts a gear's axis on the assembly origin point and sets its front plane against the
    ''' assembly front plane at PlaneDistanceMeters.
    ''' </summary>
    Public Sub AddCadMateToOrigin(objAssy As Object, objPart As Object, strGearName As String, strTrailer1 As String, PlaneDistanceMeters As Double)

        My.Forms.frmGearTrax.DrawStatusText("Adding mates")

        Dim swAssy As AssemblyDoc = objAssy
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim varMate2 As Object

        Dim swApp As SldWorks.SldWorks
        Dim swModel As ModelDoc2
        Dim objSelMgr As Object 'ISelectionMgr
        Dim swMate As SldWorks.Mate2


        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        objSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        objAssy.ClearSelection2(True)

        ' Make the center line of the gear a point at the origin 
        Dim strName As String
        ' strTrailer1 is appended straight to the gear name, so it has to carry any separator or
        ' instance suffix the component name needs.
        strName = "Axis1@" & strGearName & strTrailer1
        boolstatus = swModel.Extension.SelectByID2(strName, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Point1@Origin", "EXTSKETCHPOINT", 0, 0, 0, True, 0, Nothing, 0)
        ' Coincident mate between an axis and a point, with flip set.
        swMate = swAssy.AddMate2(0, 0, True, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        varMate2 = swMate
        objAssy.ClearSelection2(True)


        'this method will only work with regular gears
        'It fails on worm gears

        ' Make the plane the gear is coincident with coplanar with the front plane 
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strGearName & strTrailer1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' Zero gives coincident, and a positive value gives a flipped distance mate of that
        ' length. A negative value gives an unflipped distance mate of its magnitude.
        If PlaneDistanceMeters = 0 Then
            swMate = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            swMate = swAssy.AddMate2(5, 0, True, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1, 1, 0, 0, 0, longstatus)
        Else
            swMate = swAssy.AddMate2(5, 0, False, Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), 1, 1, 0, 0, 0, longstatus)
        End If
        varMate2 = swMate
    End Sub

    ''' <summary>
    ''' Create a simple equal pitch radius gear mate
    ''' </summary>
    ''' <param name="objAssy">The active assembly</param>
    ''' <param name="dblTeeth1">Gear 1 tooth count</param>
    ''' <param name="dblTeeth2">Gear 2 tooth count</param>
    ''' <param name="PlaneDistanceMeters">The distance between the faces of the two gears</param>
    ''' <param name="strPart1">Gear 1 name</param>
    ''' <param name="strTrailer1">Gear 1 suffix/config name</param>
    ''' <param name="strPart2">Gear 2 name</param>
    ''' <param name="strTrailer2">Gear 2 suffix/config name</param>
    ''' <param name="blnFlipGearDir">If True the gear gears will be created going in the same direction</param>
    Public Sub AddCadSimpleGearMate(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double,
                                    PlaneDistanceMeters As Double, strPart1 As String, strTrailer1 As String,
                                    strPart2 As String, strTrailer2 As String, blnFlipGearDir As Boolean)

        My.Forms.frmGearTrax.DrawStatusText("Adding gear mates")

        ' The trailers are appended once here, so every later selection uses the full component
        ' names.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim swAssy As AssemblyDoc = objAssy
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim varMate2 As Object

        Dim swApp As SldWorks.SldWorks
        Dim swModel As ModelDoc2
        Dim objSelMgr As Object 'ISelectionMgr
        Dim swMate2 As SldWorks.Mate2


        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        objSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        swAssy.ClearSelection2(True)

        ' Make the two gear pitch diameter axis coincident with gear 1 teeth at bottom
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' Gear mate between the two axes with ratio dblTeeth1:dblTeeth2, both scaled by 1/1000;
        ' for example, 30 and 60 teeth give 0.03:0.06, which is 1:2. blnFlipGearDir is passed as
        ' the flip flag.
        swMate2 = swAssy.AddMate2(10, -1, blnFlipGearDir, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, longstatus)
        varMate2 = swMate2

    End Sub

End Module
