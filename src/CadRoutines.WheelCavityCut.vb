' Cuts worm-wheel teeth in SOLIDWORKS by inserting copies of a cutter part into the assembly
' "InterimAssy" and mating each copy at a stepped position. All selected cutter copies are then
' turned into cavity features in the wheel component, and the wheel's external references are
' broken. The three cut routines differ in how the step is measured: as a fraction of one tooth's
' angle, or as a fraction of the wheel lead, split into one pass or several cavity passes. Every
' step depends on insertion order, because the copies are found by name as "Cutter-i", with i
' being the loop counter. They are placed through the module-level objCAD and objCadAssy rather
' than the objAssy parameter.
Partial Module CadRoutines


    ''' <summary>
    ''' Each of the intNumberOfCuts cutters sits at a wheel angle spread over one tooth pitch, and
    ''' one cavity is cut with all of them. With 40 teeth and 4 cuts, the pitch is 2π/40 = 0.157
    ''' rad, so cutter 2 sits at 0.0785 rad times myTweek.
    ''' </summary>
    Public Sub CavityCutTheWheelDoubleEnveloping(ByVal objAssy As Object, _
                                 ByVal dblCDMeters As Double, _
                                 ByVal dblPitchDiameterMeters As Double, _
                                 ByVal intNumberOfCuts As Short, _
                                 ByVal dblWheelLeadMeters As Double, _
                                 ByVal WheelName As String, _
                                 ByVal CutterName As String, _
                                 ByVal intTeeth As Short, _
                                 ByVal intThreads As Short, _
                                 ByVal myTweek As Double, _
                                 ByVal Direction As WormGearSet.Direction)


        Dim boolstatus As Boolean

        Dim objDoc As Object

        Dim objAssyDoc As SldWorks.AssemblyDoc

        Dim i As Short

        frmGearTrax.DrawStatusText("Cavity cutting the wheel")


        Dim objSW As Object = GetCAD()

        ' A wait precedes the first read of ActiveDoc; if that read is not an assembly, the else
        ' branch waits again and reads ActiveDoc a second time.
        Pause(2000)

        objDoc = objSW.ActiveDoc


        ' Make sure that there is an assembly open in SolidWorks

        If TypeOf objDoc Is SldWorks.AssemblyDoc Then

            ' Returning to assembly-level editing is needed before the cutters and their mates,
            ' which are selected by "@InterimAssy" names.
            objDoc.EditAssembly()
        Else


            Pause(2000)


            objDoc = objSW.ActiveDoc

            Try

                objDoc.EditAssembly()
            Catch ex As Exception

                ' The failure is only reported; execution carries on to the Nothing check below,
                ' which ends the routine only if no document is active.
                System.Windows.Forms.MessageBox.Show("There is a problem editing the assembly. Please restart GearTrax and SOLIDWORKS.  Also check the task manager for an extra running process of SOLIDWORKS.", "GearTrax", Windows.Forms.MessageBoxButtons.OK)


            End Try

        End If




        objAssyDoc = objSW.ActiveDoc

        If objAssyDoc Is Nothing Then Exit Sub

        Dim SelMgr As SldWorks.SelectionMgr = objDoc.SelectionManager


        'Insert cutter into assembly using a for loop
        For i = 1 To intNumberOfCuts
            ' Insert cutter into assembly

            Dim addCut As Object = AddComponentToAssembly(objCAD, objCadAssy, CutterName, "Default", 0, 0, 0, 0, "Z")

            ' A failed insert shows a message, but the loop still goes on to add mates for
            ' instance i.
            If addCut Is Nothing Then
                MessageBox.Show(CutterName & "  add is nothing")
            End If


            ' Cut i of n lands at i/n of one tooth pitch, so the last cut reaches a full pitch and
            ' no cut sits at angle zero.
            Dim dblAngle As Double = ((2 * Math.PI / intTeeth) * i / intNumberOfCuts)
            dblAngle *= myTweek
            ' The loop counter is passed as the instance number, so the mates attach to the copy
            ' named Cutter-i that was just inserted.
            AddCadWormCutterDoubleEnvelopingMates(objCadAssy, dblPitchDiameterMeters, _
                                dblCDMeters, dblAngle, "Cutter", i, Direction, intTeeth, intThreads)

        Next

        ' The wheel is selected and put into edit-part mode, so the cavity below becomes a feature
        ' of the wheel and not of the assembly.
        boolstatus = objDoc.SelectByID(WheelName & "-1@InterimAssy", "COMPONENT", 0, 0, 0)

        objDoc.EditPart()

        objDoc.ClearSelection2(True)

        For i = 1 To intNumberOfCuts
            ' The first SelectByID replaces any selection and each AndSelectByID adds to it,
            ' leaving every cutter copy selected as a cavity tool.
            If i = 1 Then
                boolstatus = objDoc.SelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)

            Else
                boolstatus = objDoc.AndSelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)

            End If
        Next


        ' The cavity is made from the currently selected cutter components, with zero scaling
        ' about the centroid.
        objDoc.InsertCavity4(0, 0, 0, True, SwConst.swCavityScaleType_e.swAboutCentroid, 0)

        objDoc.ClearSelection2(True)

        ' The wheel is selected again before BreakAllExternalReferences, so that the cavity stops
        ' depending on the cutter components it was built from.
        boolstatus = objDoc.SelectByID(WheelName & "-1@InterimAssy", "COMPONENT", 0, 0, 0)

        ' Select the wheel


        objDoc.BreakAllExternalReferences()

        ' Editing focus returns to the top assembly through the module-level objCadAssy.
        objCadAssy.EditAssembly()

    End Sub

    ''' <summary>
    ''' The flow matches the double-enveloping routine, but each cutter is offset along the wheel
    ''' lead instead of turned by an angle.
    ''' </summary>
    Public Sub CavityCutTheWheelRev1(ByVal objAssy As Object, _
                                    ByVal dblCDMeters As Double, ByVal dblPitchDiameterMeters As Double, _
                                    ByVal intNumberOfCuts As Short, _
                                    ByVal dblWheelLeadMeters As Double, _
                                    ByVal WheelName As String, _
                                    ByVal CutterName As String, _
                                    ByVal intTeeth As Short, _
                                    ByVal intThreads As Short, _
                ByVal myTweek As Double, _
                 ByVal Direction As WormGearSet.Direction)


        Dim boolstatus As Boolean

        Dim objDoc As Object

        Dim objAssyDoc As SldWorks.AssemblyDoc

        Dim i As Short

        frmGearTrax.DrawStatusText("Cavity cutting the wheel")


        Dim objSW As Object = GetCAD()

        Pause(2000)


        objDoc = objSW.ActiveDoc


        ' Make sure that there is an assembly open in SolidWorks
        If TypeOf objDoc Is SldWorks.AssemblyDoc Then

            objDoc.EditAssembly()
        Else


            Pause(2000)


            objDoc = objSW.ActiveDoc

            Try

                objDoc.EditAssembly()
            Catch ex As Exception

                System.Windows.Forms.MessageBox.Show("There is a problem editing the assembly. Please restart GearTrax and SOLIDWORKS.  Also check the task manager for an extra running process of SOLIDWORKS.", "GearTrax", Windows.Forms.MessageBoxButtons.OK)


            End Try

        End If


        objAssyDoc = objSW.ActiveDoc

        If objAssyDoc Is Nothing Then Exit Sub

        Dim SelMgr As SldWorks.SelectionMgr = objDoc.SelectionManager


        'Insert cutter into assembly using a for loop
        For i = 1 To intNumberOfCuts
            ' Insert cutter into assembly


            Dim addCut As Object = AddComponentToAssembly(objCAD, objCadAssy, CutterName, "Default", 0, 0, 0, 0, "Z")

            If addCut Is Nothing Then
                MessageBox.Show(CutterName & "  add is nothing")
            End If


            ' With a lead of 0.01 m and 5 cuts, cutter 3 sits at 0.01 × 3 / 5 = 0.006 m before
            ' myTweek scales it.
            Dim dblLeadPosition As Double = dblWheelLeadMeters * i / intNumberOfCuts
            dblLeadPosition *= myTweek
            AddCadWormCutterMatesRev1(objCadAssy, dblPitchDiameterMeters, _
                                dblCDMeters, dblLeadPosition, "Cutter", i, Direction)

        Next

        boolstatus = objDoc.SelectByID(WheelName & "-1@InterimAssy", "COMPONENT", 0, 0, 0)


        objDoc.EditPart()
        objDoc.ClearSelection2(True)


        For i = 1 To intNumberOfCuts
            If i = 1 Then
                boolstatus = objDoc.SelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)

            Else
                boolstatus = objDoc.AndSelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)

            End If
        Next


        ' The scale type and final argument are passed here as plain numbers rather than the enum
        ' used in the double-enveloping routine.
        objDoc.InsertCavity4(0, 0, 0, True, 1, -1)

        objDoc.ClearSelection2(True)
        boolstatus = objDoc.SelectByID(WheelName & "-1@InterimAssy", "COMPONENT", 0, 0, 0)

        ' Select the wheel

        objDoc.BreakAllExternalReferences()

        ' Return to assembly

        objCadAssy.EditAssembly()

    End Sub

    ''' <summary>
    ''' Places intNumberOfHobs × intNumberOfCavities cutters along the lead, then cuts one cavity
    ''' per pass from an interleaved subset and suppresses it before the next pass.
    ''' </summary>
    Public Sub CavityCutTheWheelRev2023(ByVal objAssy As Object, _
                                    ByVal Part As SldWorks.ModelDoc2, _
                                    ByVal dblCDMeters As Double, ByVal dblPitchDiameterMeters As Double, _
                                    ByVal intNumberOfHobs As Short, _
                                    ByVal intNumberOfCavities As Short, _
                                    ByVal dblWheelLeadMeters As Double, _
                                    ByVal WheelName As String, _
                                    ByVal CutterName As String, _
                                    ByVal intTeeth As Short, _
                                    ByVal intThreads As Short, _
                                    ByVal myTweek As Double, _
                                    ByVal Direction As WormGearSet.Direction)


        Dim boolstatus As Boolean

        Dim objAssyDoc As SldWorks.AssemblyDoc

        Dim i As Short

        Dim intTotalCuts As Short


        Dim objSW As Object = GetCAD()

        Pause(2000)

        Dim objDoc As Object = objSW.ActiveDoc


        ' Make sure that there is an assembly open in SolidWorks
        If TypeOf objDoc Is SldWorks.AssemblyDoc Then

            objDoc.EditAssembly()
        Else


            Pause(2000)


            objDoc = objSW.ActiveDoc

            Try

                objDoc.EditAssembly()
            Catch ex As Exception

                System.Windows.Forms.MessageBox.Show("There is a problem editing the assembly. Please restart GearTeq and SOLIDWORKS.  Also check the task manager for an extra running process of SOLIDWORKS.", "GearTrax", Windows.Forms.MessageBoxButtons.OK)


            End Try

        End If


        objAssyDoc = objSW.ActiveDoc

        If objAssyDoc Is Nothing Then Exit Sub

        Dim SelMgr As SldWorks.SelectionMgr = objDoc.SelectionManager

        ' A Short times a Short stays a Short, so a product above 32767 raises an overflow here.
        intTotalCuts = intNumberOfHobs * intNumberOfCavities


        'Insert cutter into assembly using a for loop
        For i = 1 To intTotalCuts
            ' Insert cutter into assembly

            Dim addCut As Object = AddComponentToAssembly(objCAD, objCadAssy, CutterName, "Default", 0, 0, 0, 0, "Z")

            If addCut Is Nothing Then
                MessageBox.Show(CutterName & "  add is nothing")
            End If


            ' Positions spread over the whole lead across all cuts. With a lead of 0.012 m and 6
            ' cuts, cutter 4 sits at 0.008 m, times myTweek.
            Dim dblLeadPosition As Double = dblWheelLeadMeters * i / intTotalCuts * myTweek
            AddCadWormCutterMatesRev2023(objCadAssy, dblPitchDiameterMeters, _
                                dblCDMeters, dblLeadPosition, "Cutter", i, Direction)

        Next

        boolstatus = objDoc.SelectByID(WheelName & "-1@InterimAssy", "COMPONENT", 0, 0, 0)


        objDoc.EditPart()
        objDoc.ClearSelection2(True)


        ' Each cavity is cut by every intNumberOfCavities-th cutter
        For intCavity As Short = 1 To intNumberOfCavities
            Dim boolSelected As Boolean

            ' Pass intCavity takes every intNumberOfCavities-th cutter, starting at intCavity.
            ' With 2 hobs and 3 cavities, pass 1 uses cutters 1 and 4, pass 2 uses 2 and 5, and
            ' pass 3 uses 3 and 6.
            For i = intCavity To intTotalCuts Step intNumberOfCavities
                If i = intCavity Then
                    boolstatus = objDoc.SelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)

                Else
                    boolstatus = objDoc.AndSelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)

                End If
            Next


            ' Only the cutters of this pass are selected, so each pass yields a separate cavity
            ' feature.
            objDoc.InsertCavity4(0, 0, 0, True, 1, -1)

            objDoc.ClearSelection2(True)

            ' Suppress the cavity just created
            boolSelected = objDoc.SelectByID("Cavity" & intCavity.ToString & "@" & WheelName & "-1@InterimAssy", "BODYFEATURE", 0, 0, 0)
            ' The lookup by name assumes the new feature in the wheel is called Cavity plus the
            ' pass number. Once suppressed, it no longer shapes the wheel body seen by later
            ' passes.
            objDoc.EditSuppress2()

            objDoc.ClearSelection2(True)
            ' External references are broken after every pass, not only at the end.
            boolstatus = objDoc.SelectByID(WheelName & "-1@InterimAssy", "COMPONENT", 0, 0, 0)

            ' Select the wheel

            objDoc.BreakAllExternalReferences()

        Next

        ' Return to assembly

        objCadAssy.EditAssembly()

    End Sub

    ''' <summary>
    ''' Walks the part's feature list from the first feature and returns the first feature whose
    ''' name begins with "Cavity" followed by Index, or Nothing if none does.
    ''' </summary>
    Public Function RenameCavityRev1(ByVal objPart As SldWorks.PartDoc, ByVal Index As Short)
        Dim objNextFeature As SldWorks.Feature


        objNextFeature = objPart.FirstFeature

        Do Until objNextFeature Is Nothing

            ' Only as many leading characters as "Cavity" plus Index has are compared, so Index 1
            ' also matches Cavity12.
            If Left(objNextFeature.Name, Len("Cavity" & Index.ToString)) = "Cavity" & Index.ToString Then

                Return objNextFeature
            End If


            ' GetNextFeature returns Nothing after the last feature, which ends the loop.
            objNextFeature = objNextFeature.GetNextFeature

        Loop
        Return Nothing
    End Function


    ''' <summary>
    ''' Fixes one cutter copy with four mates: its right plane on the assembly front plane, its top
    ''' plane at the centre distance from the origin point, its Plane1 at the lead position from
    ''' that point, and a rotation matching that lead position.
    ''' </summary>
    Public Sub AddCadWormCutterMatesRev2023(ByVal objAssy As Object, ByVal dblPitchDiaMeters As Double, ByVal dblCDMeters As Double, ByVal dblBaseLineDistMeters As Double, ByVal strCutter As String, ByVal intInstance As Short, ByVal Direction As WormGearSet.Direction)
        Dim objMate As Object
        Dim longstatus As Integer
        Dim objAssyDoc As SldWorks.AssemblyDoc = objAssy
        Dim Boolstatus As Boolean
        Dim SelMgr As Object


        Dim mySwApp As SldWorks.SldWorks = GetCAD()

        Dim swModel As SldWorks.ModelDoc2 = mySwApp.IActiveDoc2
        SelMgr = swModel.SelectionManager

        mySwApp.ActiveDoc.ActiveView.FrameState=(1)


        objAssyDoc.ClearSelection2(True)


        objAssyDoc.ClearSelection2(True)
        ' The first SelectByID2 uses Append False and so clears the selection; the second passes
        ' True, and AddMate2 mates that pair.
        Boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)

        Boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        objMate = objAssyDoc.AddMate2(SwConst.swMateType_e.swMateCOINCIDENT, SwConst.swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        Boolstatus = swModel.Extension.SelectByID2(strPoint1atOriginAssy, "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)

        Boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Only the first cutter's centre distance is reduced, by 1/100000 m. A distance of 0.05 m
        ' becomes 0.04999 m. The change stays local, because dblCDMeters is passed ByVal.
        If intInstance = 1 Then
            dblCDMeters -= (1 / 100000)


        End If
        objAssyDoc.AddMate3(SwConst.swMateType_e.swMateDISTANCE, 0, True, dblCDMeters, dblCDMeters, dblCDMeters, 1, 1, 0, 0, 0, False, longstatus)



        objAssyDoc.ClearSelection2(True)


        Boolstatus = swModel.Extension.SelectByID2(strPoint1atOriginAssy, "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)

        Boolstatus = swModel.Extension.SelectByID2("Plane1@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The distance from the assembly origin point to the cutter's Plane1 is the lead position
        ' computed by the caller.
        objAssyDoc.AddMate3(SwConst.swMateType_e.swMateDISTANCE, 0, False, dblBaseLineDistMeters, dblBaseLineDistMeters, dblBaseLineDistMeters, 1, 1, 0, 0, 0, False, longstatus)


        objAssyDoc.ClearSelection2(True)


        'Rotation mate

        Boolstatus = swModel.Extension.SelectByID2("Plane1@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)

        Boolstatus = swModel.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        Dim Offset As Double
        ' The formula reduces to 2 × distance / pitch diameter, the angle a pitch circle turns
        ' through when a point on it travels that distance. A distance of 0.006 m on a 0.04 m
        ' diameter gives 0.3 rad.
        Offset = dblBaseLineDistMeters / (dblPitchDiaMeters * Math.PI) * Math.PI * 2

        ' The anti-aligned angle mate between the cutter's Plane1 and the assembly right plane
        ' applies that rotation.
        objAssyDoc.AddMate3(SwConst.swMateType_e.swMateANGLE, SwConst.swMateAlign_e.swMateAlignANTI_ALIGNED, True, _
                                      0, 0, 0, 1, _
                                       1, Offset, Offset, _
                                          Offset, False, longstatus)
        objAssyDoc.ClearSelection2(True)


    End Sub

    ''' <summary>
    ''' Places one cutter copy on a plane swung by dblAngleRadians about the assembly's Axis1. It
    ''' sets the copy at the centre distance on that plane and turns it about its own axis in step
    ''' with the wheel angle.
    ''' </summary>
    Public Sub AddCadWormCutterDoubleEnvelopingMates(ByVal objAssy As Object, ByVal dblPitchDiaMeters As Double, ByVal dblCDMeters As Double, ByVal dblAngleRadians As Double, ByVal strCutter As String, ByVal intInstance As Short, ByVal Direction As WormGearSet.Direction, ByVal intTeeth As Short, ByVal intThreads As Short)
        Dim objMate As Object
        Dim longstatus As Integer
        Dim objAssyDoc As SldWorks.AssemblyDoc = objAssy
        Dim Boolstatus As Boolean
        Dim SelMgr As Object


        Dim mySwApp As SldWorks.SldWorks = GetCAD()

        Dim swModel As SldWorks.ModelDoc2 = mySwApp.IActiveDoc2
        SelMgr = swModel.SelectionManager

        mySwApp.ActiveDoc.ActiveView.FrameState=(1)


        objAssyDoc.ClearSelection2(True)


        ' Each instance gets its own offset plane name, so later cutters never reuse an earlier
        ' cutter's plane.
        Dim strWormPlane As String = "WormPlane" & intInstance.ToString

        ' Only the first call makes the assembly axis that the angle planes and the later
        ' Axis1@InterimAssy mate refer to. Later instances reuse it, so instance 1 must be placed
        ' first.
        If intInstance = 1 Then
            objAssyDoc.ClearSelection2(True)
            Dim objPlane As Object = CreateCadAxisAt00(objAssyDoc, PartFeaturesALL.PlanesCI.Front)
        End If
        ' ''Create a plane through Axis 1 this axis is at a certain angle 
        ' ''from a reference plane (pl.Top)
        objAssyDoc.ClearSelection2(True)
        ' The plane through Axis1 is tilted from the Top plane by this cutter's wheel angle.
        Dim objAxis As Object = CreatePlaneAtAngle2(objAssyDoc, "Axis1", PartFeaturesALL.PlanesCI.Top, dblAngleRadians, HelixDirection.Left_Hand)
        objAssyDoc.ClearSelection2(True)
        Dim objAxis2 As Object = CreatePlaneAtAngle2(objAssyDoc, "Axis1", PartFeaturesALL.PlanesCI.Top, dblAngleRadians + Math.PI / 2, HelixDirection.Left_Hand)
        objAssyDoc.ClearSelection2(True)
        ' The offset plane is set dblCDMeters from the angled plane, so the cutter axis lies at
        ' the centre distance along this cutter's own direction.
        Dim objPlaneOffset As Object = CreatePlaneAtOffset(objAssyDoc, objAxis, PartFeaturesALL.PlanesCI.Top, dblCDMeters, False, strWormPlane)
        objAssyDoc.ClearSelection2(True)
        'Make the planes coincident
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strWormPlane, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        objMate = objAssyDoc.AddMate2(SwConst.swMateType_e.swMateCOINCIDENT, SwConst.swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        objAssyDoc.ClearSelection2(True)
        'Make the planes coincident
        Boolstatus = swModel.Extension.SelectByID2("Axis1@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' Putting the cutter axis on the assembly front plane as well pins the axis to the line
        ' where that plane meets WormPlane.
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        objMate = objAssyDoc.AddMate2(SwConst.swMateType_e.swMateCOINCIDENT, SwConst.swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        objAssyDoc.ClearSelection2(True)

        ' The cutter's front plane passes through the assembly axis, which keeps the cutter
        ' centred on the wheel axis.
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2("Axis1@InterimAssy", "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        objMate = objAssyDoc.AddMate2(SwConst.swMateType_e.swMateCOINCIDENT, SwConst.swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        ' Hob spin for this step is the wheel angle times teeth divided by threads. With 40 teeth, 1
        ' thread and a step of 0.0157 rad, the cutter turns 0.628 rad about its own axis.
        Dim dblRotation As Double = dblAngleRadians * intTeeth / intThreads

        objAssyDoc.ClearSelection2(True)
        ' The angle between the cutter's right plane and the assembly front plane fixes the
        ' cutter's spin for this step.
        Boolstatus = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        Boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        objMate = objAssyDoc.AddMate3(SwConst.swMateType_e.swMateANGLE, SwConst.swMateAlign_e.swMateAlignCLOSEST, True, _
                                                              0, 0, 0, 1, _
                                                               1, dblRotation, dblRotation, _
                                                                  dblRotation, False, longstatus)
    End Sub


End Module
