' Builds assembly mates between pairs of gear, spline and shaft components, and between a single
' component and the assembly datum planes, and also fixes or unfixes a named component. Each
' routine appends the trailer to the part names and gets the active document from GetCAD. It then
' repeats one pattern: clear the selection, select two entities with SelectByID2 (the first as a
' new selection, the second appended), and call AddMate, AddMate2 or AddMate3 on the assembly
' passed in. The selection set is shared state, so each ClearSelection2 must come before the next
' pair, or the mate would receive leftover entities. Selection runs on the active document while
' mates go to objAssy, so the two must be the same assembly.
Imports SldWorks
Imports SwConst
Imports System.Math

Partial Module CadRoutines

    ''' <summary>
    ''' Sets part1's axis on the assembly origin point, places the front planes of both parts
    ''' relative to each other, then couples both axes with a gear mate whose ratio comes from the
    ''' tooth counts.
    ''' </summary>
    Public Sub AddCadRingGearFollowerMates(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, _
                                           CenterDistanceMeters As Double, PlaneDistanceMeters As Double, _
                                           strPart1 As String, strTrailer1 As String, _
                                           strPart2 As String, strTrailer2 As String, sngPlanetAngle As Single)

        Dim SwAsm As AssemblyDoc, longstatus As Long, Boolstatus As Boolean, swMateOk As Mate2

        Dim swApp As SldWorks.SldWorks, swModel As ModelDoc2, swSelMgr As Object

        strPart1 += strTrailer1  'add on the trailer letter if there is one
        strPart2 += strTrailer2  'add on the trailer letter if there is one

        SwAsm = objAssy  'Design Tree of main assembly to the variable

        ' Entity names are resolved in the active document here, so if objAssy is not the active
        ' assembly the selections feed mates in the wrong document.
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        'Concentric mates
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' Appended so that the axis and the point are both in the set; mate type 0 is coincident,
        ' which runs part1's axis through the origin point.
        Boolstatus = swModel.Extension.SelectByID2("Point1@Origin", "EXTSKETCHPOINT", 0, 0, 0, True, 0, Nothing, 0)
        swMateOk = SwAsm.AddMate2(0, 0, True, 0#, 0#, 0#, 1, 1, 0#, 0#, 0#, longstatus)


        ' Drops the axis and point so they cannot join the front-plane pair.
        SwAsm.ClearSelection2(True)
        'Plane mates align Front planes
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Zero gives a coincident front-plane mate. A positive value gives a distance mate (type
        ' 5) with flip True. A negative value uses its magnitude with flip False, so the sign
        ' picks the side. Example: -0.01 becomes a 0.01 m distance, unflipped.
        If PlaneDistanceMeters = 0 Then
            swMateOk = SwAsm.AddMate2(0, 0, False, 0#, 0#, 0#, 1, 1, 0#, 0#, 0#, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            'this really should be Alignment instead of Offset, but I will allow it until all cases are fixed.
            SwAsm.AddMate2(5, 0, True, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1, 1, 0, 0, 0, longstatus)
        Else
            SwAsm.AddMate2(5, 0, False, Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), 1, 1, 0, 0, 0, longstatus)
        End If

        SwAsm.ClearSelection2(True)
        'Gear mates
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' Gear mate (type 10) on the two axes, anti-aligned (1). Numerator and denominator are
        ' both tooth counts divided by 1000, which keeps the ratio: 30 and 90 teeth give
        ' 0.03/0.09, still 1:3. 30 degrees converts to 0.5236 rad for the angle limits, and the
        ' final False makes it a lasting mate.
        SwAsm.AddMate3(10, 1, True, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30 * (pi / 180), 30 * (pi / 180), False, longstatus)

    End Sub

    ''' <summary>
    ''' Mates a spline part to a second part in four steps. The axes are mated, the front planes
    ''' aligned or offset, and part1 clocked half a tooth against the assembly top plane. A gear
    ''' mate then uses the raw tooth counts as ratio.
    ''' </summary>
    Public Sub AddCadSplineMate(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, _
                                CenterDistanceMeters As Double, PlaneDistanceMeters As Double, _
                                strPart1 As String, strTrailer1 As String, _
                                strPart2 As String, strTrailer2 As String)

        frmGearTrax.DrawStatusText("Adding shaft mates")

        Dim SwAsm As AssemblyDoc, longstatus As Long, Boolstatus As Boolean, swMateOk As Mate2

        Dim swApp As SldWorks.SldWorks, swModel As ModelDoc2, swSelMgr As Object

        strPart1 += strTrailer1         'add on the trailer letter if there is one
        strPart2 += strTrailer2         'add on the trailer letter if there is one

        SwAsm = objAssy                 'Design Tree of main assembly to the variable

        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1


        'Concentric mates
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Type 0 mate on both Axis1 features, passing CenterDistanceMeters as distance and as both
        ' limits.
        swMateOk = SwAsm.AddMate3(0, 0, True, CenterDistanceMeters, CenterDistanceMeters, CenterDistanceMeters, 1, 1, 0, 0, 0, False, longstatus)

        SwAsm.ClearSelection2(True)
        'Plane mates align Front planes
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Same sign split as the ring gear routine: zero is coincident, positive is a flipped
        ' distance, negative is an unflipped distance of the magnitude.
        If PlaneDistanceMeters = 0 Then
            swMateOk = SwAsm.AddMate2(0, 0, False, 0#, 0#, 0#, 1, 1, 0#, 0#, 0#, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            SwAsm.AddMate2(5, 0, True, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1, 1, 0, 0, 0, longstatus)
        Else
            SwAsm.AddMate2(5, 0, False, Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), 1, 1, 0, 0, 0, longstatus)
        End If

        ' Both selections below append; after this clear they still form a fresh two-entity set.
        SwAsm.ClearSelection2(True)
        ' Align top planes
        Boolstatus = swModel.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Half a tooth pitch in radians: one pitch is 2π/N, so half is π/N. With 20 teeth this
        ' gives about 0.157 rad (9 degrees).
        Dim dblAngle As Double = pi / dblTeeth1
        ' Angle mate (type 6) between the assembly and part1 top planes at that angle. With the
        ' positioning-only flag True, it turns the part into place rather than staying as a
        ' constraint that would fight the gear mate.
        SwAsm.AddMate3(6, 0, False, 0#, 0#, 0#, 0.001, 0.001, dblAngle, 0#, 0#, True, longstatus)


        SwAsm.ClearSelection2(True)
        'Gear mates
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' Gear mate on the unscaled tooth counts, so the ratio is dblTeeth1:dblTeeth2, with the
        ' same 30 degree limits.
        SwAsm.AddMate2(10, -1, False, 0.001, 0, 0, dblTeeth1, dblTeeth2, 0.001, 30 * (pi / 180), 30 * (pi / 180), longstatus)

        SwAsm.ClearSelection2(True)


    End Sub

    ''' <summary>
    ''' Mates two shaft-side parts by axis and front plane, as the spline routine does. With
    ''' blnRotateHalfTooth it then clocks part2 half a tooth and adds a gear mate. Otherwise it
    ''' makes the right planes coincident so both parts turn together.
    ''' </summary>
    Public Sub AddCadShaftMate(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, _
                               CenterDistanceMeters As Double, PlaneDistanceMeters As Double, _
                               strPart1 As String, strTrailer1 As String, _
                               strPart2 As String, strTrailer2 As String, blnRotateHalfTooth As Boolean)

        frmGearTrax.DrawStatusText("Adding shaft mates")

        Dim SwAsm As AssemblyDoc, longstatus As Long, Boolstatus As Boolean, swMateOk As Mate2

        Dim swApp As SldWorks.SldWorks, swModel As ModelDoc2, swSelMgr As Object

        strPart1 += strTrailer1         'add on the trailer letter if there is one
        strPart2 += strTrailer2         'add on the trailer letter if there is one

        SwAsm = objAssy                     'Design Tree of main assembly to the variable


        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        'Concentric mates
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        swMateOk = SwAsm.AddMate3(0, 0, True, CenterDistanceMeters, CenterDistanceMeters, CenterDistanceMeters, 1, 1, 0, 0, 0, False, longstatus)

        SwAsm.ClearSelection2(True)
        'Plane mates align Front planes
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Same three-way split on the sign of PlaneDistanceMeters as the other pair routines.
        If PlaneDistanceMeters = 0 Then
            swMateOk = SwAsm.AddMate2(0, 0, False, 0#, 0#, 0#, 1, 1, 0#, 0#, 0#, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            SwAsm.AddMate2(5, 0, True, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1, 1, 0, 0, 0, longstatus)
        Else
            SwAsm.AddMate2(5, 0, False, Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), 1, 1, 0, 0, 0, longstatus)
        End If


        'if selected
        If blnRotateHalfTooth Then
            SwAsm.ClearSelection2(True)
            ' Rotate half tooth
            Boolstatus = swModel.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            Boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            Dim dblAngle As Double = pi / dblTeeth1
            ' Angle mate between the assembly right plane and part2's right plane at π/dblTeeth1,
            ' anti-aligned (1) and positioning-only.
            SwAsm.AddMate3(6, 1, False, 0#, 0#, 0#, 0.001, 0.001, dblAngle, 0#, 0#, True, longstatus)
        End If

        ' The earlier clear sits inside the If, so this one is what drops the front-plane pair on
        ' the False path.
        SwAsm.ClearSelection2(True)
        If blnRotateHalfTooth Then
            'Gear mates (origional without parts)
            Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
            SwAsm.AddMate2(10, -1, False, 0.001, 0, 0, dblTeeth1, dblTeeth2, 0.001, 30 * (pi / 180), 30 * (pi / 180), longstatus)
        Else
            ' Both selections append, which is fine after the clear. The coincident right-plane
            ' mate takes the place of a gear mate, so the two parts rotate as one body.
            Boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            Boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            SwAsm.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus) 'Concentric required
        End If

        SwAsm.ClearSelection2(True)


    End Sub

    ''' <summary>
    ''' Mates one component's top plane, rather than its front plane, to the assembly right plane.
    ''' No axis or gear mate is added.
    ''' </summary>
    Public Sub AddCadNoneMateRotate90(objAssy As Object, PlaneDistanceMeters As Double, strPart As String, strTrailer As String)

        'mate pulley with right plane and shaftin front plane. No gear mate to allow last step to link diameter

        frmGearTrax.DrawStatusText("Adding basic mates")

        Dim SwAsm As AssemblyDoc, longstatus As Long, Boolstatus As Boolean, swMateOk As Mate2

        Dim swApp As SldWorks.SldWorks, swModel As ModelDoc2, swSelMgr As Object

        strPart += strTrailer         'add on the trailer letter if there is one

        ' If objAssy cannot be cast to AssemblyDoc, the routine ends before anything is selected.
        Try
            SwAsm = objAssy
        Catch

            Exit Sub
        End Try
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        If swModel Is Nothing Then Exit Sub ' no part in cad session
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1
        Boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strPart, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' Zero uses a coincident, anti-aligned, positioning-only mate. Nonzero uses the older
        ' AddMate, whose flip sense is reversed from the AddMate2 routines: positive is unflipped,
        ' negative is flipped with the magnitude.
        If PlaneDistanceMeters = 0 Then
            swMateOk = SwAsm.AddMate3(0, 1, False, 0, 0, 0, 0, 0, 0, 0, 0, True, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            SwAsm.AddMate(5, 0, False, PlaneDistanceMeters, 0)
        Else
            SwAsm.AddMate(5, 0, True, Abs(PlaneDistanceMeters), 0)
        End If

        SwAsm.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Pins one component to the assembly datum planes. Its front plane lies on or off the assembly
    ''' front plane, and its Axis1 is coincident with both the assembly top and right planes. That
    ''' puts the axis on the line where those planes meet, while rotation about it stays open.
    ''' </summary>
    Public Sub AddCadNoneMate(objAssy As Object, PlaneDistanceMeters As Double, strPart As String, strTrailer As String)

        'mate pulley with right plane and shaftin front plane. No gear mate to allow last step to link diameter

        frmGearTrax.DrawStatusText("Adding basic mates")

        Dim SwAsm As AssemblyDoc, longstatus As Long, Boolstatus As Boolean, swMateOk As Mate2

        Dim swApp As SldWorks.SldWorks, swModel As ModelDoc2, swSelMgr As Object

        strPart += strTrailer         'add on the trailer letter if there is one

        Try
            SwAsm = objAssy
        Catch ex As Exception
            Exit Sub
        End Try
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        If swModel Is Nothing Then Exit Sub ' no part in cad session
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' Same old-AddMate sign rule as the rotate-90 routine, but the zero case is a lasting,
        ' aligned coincident mate.
        If PlaneDistanceMeters = 0 Then
            swMateOk = SwAsm.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            SwAsm.AddMate(5, 0, False, PlaneDistanceMeters, 0)
        Else
            SwAsm.AddMate(5, 0, True, Abs(PlaneDistanceMeters), 0)
        End If

        SwAsm.ClearSelection2(True)
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' First of two axis-to-plane mates; both are needed, since one plane alone still lets the
        ' axis slide within it.
        swMateOk = SwAsm.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        SwAsm.ClearSelection2(True)
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        swMateOk = SwAsm.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        SwAsm.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Selects the named component as a new selection and calls fixComponent late-bound on
    ''' objCadAssy, which acts on whatever is selected. No trailer is added, so strPart must already
    ''' be the full component name.
    ''' </summary>
    Public Sub FixPartCad(objCadAssy As Object, strPart As String)
        Dim BoolStatus As Boolean
        Dim swApp As SldWorks.SldWorks = GetCAD()

        If swApp IsNot Nothing Then
            Dim swModel As ModelDoc2, swSelMgr As Object

            swModel = swApp.IActiveDoc2
            If swModel Is Nothing Then Exit Sub ' no part in cad session
            swSelMgr = swModel.SelectionManager

            'select the part
            BoolStatus = swModel.Extension.SelectByID2(strPart, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
            ' Any failure of the late-bound call is swallowed and the routine just returns.
            Try
                objCadAssy.fixComponent()
            Catch ex As Exception
                Exit Sub
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Mirror of FixPartCad that calls UnfixComponent on the selected component, with the same
    ''' silent exits when there is no CAD session, no active document or a failed call.
    ''' </summary>
    Public Sub UnfixPartCad(objCadAssy As Object, strPart As String)
        Dim BoolStatus As Boolean
        Dim swApp As SldWorks.SldWorks = GetCAD()

        If swApp IsNot Nothing Then
            Dim swModel As ModelDoc2, swSelMgr As Object

            swModel = swApp.IActiveDoc2
            If swModel Is Nothing Then Exit Sub ' no part in cad session
            swSelMgr = swModel.SelectionManager

            'select the part
            BoolStatus = swModel.Extension.SelectByID2(strPart, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
            Try
                objCadAssy.UnfixComponent()
            Catch ex As Exception
                Exit Sub
            End Try

        End If

    End Sub

End Module
