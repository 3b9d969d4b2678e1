Imports GearTrax

''' <summary>
''' The CAD feature model (PartFeaturesALL) a component's PartCAD fills, and CadRoutines turning it
''' into SOLIDWORKS calls, here the stand-in, whose saved part is a text listing. The CAD
''' routines are called behind the licence check of Create in CAD; message boxes are answered.
''' </summary>
Public Class CadModelTests

    Private Shared ReadOnly strDir As String = Path.GetTempPath()

    Shared Sub New()
        TestProgram.Start()
    End Sub

    Private Shared Function NewSpur(intTeeth As Integer) As Spur
        Dim objSpur As New Spur("CadTestSpur") With {.Units = ciUnits.Inches}
        objSpur.intNumberOfTeeth = intTeeth
        objSpur.Teeth_To_Pattern = Spur.TeethToPattern.All
        Return objSpur
    End Function

    ''' <summary>Builds the part as Create in CAD does and returns its saved listing.</summary>
    Private Shared Function BuildInCAD(objComponent As Object, intWorm As Short, strFile As String) As String()
        Using m As New GfxModal(Nothing)
            Assert.True(CadRoutines.CreatePartInCad(objComponent, Nothing, Path.Combine(strDir, strFile), intWorm))
            Assert.Empty(m.Texts)
        End Using
        Return File.ReadAllLines(Path.Combine(strDir, strFile))
    End Function

    <Fact>
    Public Sub SpurPartCAD_HoldsTheToothProfileAndPatternsItByTheToothCount()
        Dim objSpur As Spur = NewSpur(24)
        Try
            Dim objPart As PartFeaturesALL = objSpur.PartCAD(Nothing, False)

            ' The tooth: the involute flank as a spline through the profile points (taken, like
            ' PartCAD, while the model is being created), closed by the root arc about the axis
            ' from the mirrored first point to the first point.
            Dim dblProfile() As Double = objSpur.myDB(objSpur.Material_Condition, False, False)
            Dim colTooth As Collection = objPart.SketchExtrudeTooth.SketchCI.Entities
            Assert.Equal(2, colTooth.Count)
            Assert.Equal(dblProfile, CType(CType(colTooth(1), SplineCI).DB, Double()))
            Dim objRoot As ArcByCSECI = CType(colTooth(2), ArcByCSECI)
            Assert.Equal({dblProfile(0), -dblProfile(1), dblProfile(0), dblProfile(1), 0.0, 0.0},
                         {objRoot.Xs, objRoot.Ys, objRoot.Xe, objRoot.Ye, objRoot.Xc, objRoot.Yc})
            Assert.True(objPart.SketchExtrudeTooth.IsCut)
            Assert.Equal(objSpur.dblFaceWidth, objPart.SketchExtrudeTooth.Depth1 + objPart.SketchExtrudeTooth.Depth2, 9)

            ' One circular pattern step per tooth, all teeth.
            Assert.Equal(EntitiesCI.PatternType.Circular, objPart.Pattern.PatternType)
            Assert.Equal(24, objPart.Pattern.TeethToPattern)
            Assert.Equal(2 * Math.PI / 24, objPart.Pattern.RepeatIncrement, 12)
        Finally
            ' Cleared as CreatePartInCad does once the part is built.
            Global.GearTrax.My.MyProject.Forms.frmGearTrax.blnCreatingModel = False
        End Try
    End Sub

    <Fact>
    Public Sub CreateToothEntitiesOnly_DrawsTheToothIntoTheSketchOpenInThePart()
        Dim swPart As Object
        Using m As New GfxModal(Nothing)
            ' The user's part, with a sketch open on its Front plane.
            Dim swApp As Object = CadRoutines.GetCAD()
            swPart = swApp.NewDocument(swApp.GetDocumentTemplate(SwConst.swDocumentTypes_e.swDocPART, "", 0, 0, 0), 0, 0, 0)
            swPart.SelectByID("Front Plane", "PLANE", 0, 0, 0)
            swPart.InsertSketch2(True)
            Try
                Assert.Equal(0S, CadRoutines.CreateToothEntitiesOnly(NewSpur(24), 0, ""))
                Assert.Empty(m.Texts)
            Finally
                ' The routine leaves the flag set, as Create tooth only does.
                Global.GearTrax.My.MyProject.Forms.frmGearTrax.blnCreatingModel = False
            End Try
        End Using
        swPart.SaveAs2(Path.Combine(strDir, "CadTestTooth.SLDPRT"), 0, True, True)
        Dim strLines() As String = File.ReadAllLines(Path.Combine(strDir, "CadTestTooth.SLDPRT"))

        ' The flank spline and the root arc went into that one sketch, named for the tooth, and the
        ' part got a configuration for the gear.
        Assert.Equal(1, strLines.Count(Function(l) l.EndsWith("[ProfileFeature] on Front Plane")))
        Dim i As Integer = Array.IndexOf(strLines, "feature SketchToothCadTestSpur [ProfileFeature] on Front Plane")
        Assert.StartsWith("    spline ", strLines(i + 1))
        Assert.StartsWith("    arc ", strLines(i + 2))
        Assert.Contains(strLines, Function(l) l.StartsWith("configuration CadTestSpur "))
    End Sub

    <Fact>
    Public Sub CreatePartInCad_WormWheel_LoftsTheToothThroughItsSectionsAndPatternsIt()
        Dim objWorm As New WormGearSet("CadTestWorm")
        Dim intSections As Integer = objWorm.PartCADGear(Nothing).SketchLoftTooth.intSketches
        Dim strLines() As String = BuildInCAD(objWorm, 1, "CadTestWorm.SLDPRT")

        ' The blank's profile carries the relations and named dimensions its lines ask for.
        Assert.Contains(strLines, Function(l) l.StartsWith("    dimension Side1@SketchRevolveCadTestWorm = "))
        Assert.Contains(strLines, Function(l) l.StartsWith("    relation sgSAMELENGTH: "))

        ' Each section lies on its own plane turned about the worm axis; the loft cuts through all,
        ' guided by the curve through the sections.
        Dim strSections As String = String.Join(", ", Enumerable.Range(0, intSections).Select(Function(k) "WheelToothSketch" & k))
        Assert.True(intSections > 2)
        Assert.Equal(intSections, strLines.Count(Function(l) l Like "feature WheelToothSketch* on Plane*"))
        Assert.Contains("feature WheelToothCutCadTestWorm [BlendCut] on " & strSections & ", GuideCurve", strLines)
        Assert.Contains("feature PatternCadTestWorm [CirPattern] on WheelToothCutCadTestWorm, Axis1 " & objWorm.intNumberOfTeeth & " instances", strLines)
    End Sub

    <Fact>
    Public Sub WormSetAssembly_StandsTheWheelAcrossTheWormAtTheCenterDistanceGearedTeethToThreads()
        ' The steps CreateAll takes for a worm set: both parts, the assembly, the worm on the
        ' assembly axis, then the worm mates.
        Dim objWorm As New WormGearSet("CadTestMates")
        BuildInCAD(objWorm, 1, "CadTestMates_wheel.SLDPRT")
        BuildInCAD(objWorm, 2, "CadTestMates_worm.SLDPRT")
        Using m As New GfxModal(Nothing)
            Dim swApp As Object = CadRoutines.GetCAD()
            Dim objAssy As Object = CadRoutines.StartNewAssembly(swApp, "IN")
            CadRoutines.SaveCadAssembly(objAssy, Path.Combine(strDir, "CadTestMatesAssy"))
            For Each strPart As String In {"_wheel", "_worm"}
                CadRoutines.AddComponentToAssembly(swApp, objAssy, Path.Combine(strDir, "CadTestMates" & strPart & ".SLDPRT"), "CadTestMates", 0, 0, 0, 0, "Z"c)
            Next
            CadRoutines.AddCadNoneMate(objAssy, 0, "CadTestMates", "_worm-1@CadTestMatesAssy")
            CadRoutines.AddCadWormsMates(objAssy, CInt(objWorm.intNumberOfTeeth), objWorm.intThreads, objWorm.Direction_Gear, objWorm.dblCenterDistance * 0.0254,
                                         0.3, 0.2, "CadTestMates_wheel-1@CadTestMatesAssy", "CadTestMates_worm-1@CadTestMatesAssy")
            Assert.True(CadRoutines.SaveCadAssembly(objAssy, Path.Combine(strDir, "CadTestMatesAssy")))
            Assert.Empty(m.Texts)
        End Using

        Dim strLines() As String = File.ReadAllLines(Path.Combine(strDir, "CadTestMatesAssy.SLDASM"))
        Dim fmt As IFormatProvider = Globalization.CultureInfo.InvariantCulture
        ' The wheel's axis lies across the worm's (its front plane on the right plane) at the center distance.
        Assert.Contains(strLines, Function(l) l Like "feature Coincident* on Front Plane@CadTestMates_wheel-1, Right Plane *")
        Assert.Contains(strLines, Function(l) l Like "feature Distance* on Axis1@CadTestMates_wheel-1, Top Plane *distance " & (objWorm.dblCenterDistance * 0.0254).ToString(fmt) & ",*")
        ' One wheel turn per teeth / threads worm turns.
        Assert.Contains(strLines, Function(l) l Like "feature Gear* on Axis1@CadTestMates_wheel-1, Axis1@CadTestMates_worm-1 * ratio " &
                        (objWorm.intNumberOfTeeth / 1000).ToString(fmt) & ":" & (objWorm.intThreads / 1000).ToString(fmt))
    End Sub

End Class
