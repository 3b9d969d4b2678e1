Imports GearTrax

''' <summary>
''' The CAD feature model (PartFeaturesALL) a component's PartCAD fills, and CadRoutines turning it
''' into SOLIDWORKS calls, here the stand-in, whose saved part is a text listing (issue 9).
''' </summary>
Public Class CadModelTests

    Private Shared Function NewSpur(intTeeth As Integer) As Spur
        Dim objSpur As New Spur("CadTestSpur") With {.Units = ciUnits.Inches}
        objSpur.intNumberOfTeeth = intTeeth
        objSpur.Teeth_To_Pattern = Spur.TeethToPattern.All
        Return objSpur
    End Function

    ''' <summary>Builds the part as Create in CAD does (behind its licence check) and saves it.</summary>
    Private Shared Function BuildInCAD(objComponent As Object, intWorm As Short) As String()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "CadModelTests.SLDPRT")
        Assert.True(CadRoutines.CreatePartInCad(objComponent, Nothing, strFile, intWorm))
        Return File.ReadAllLines(strFile)
    End Function

    <Fact>
    Public Sub SpurPartCAD_HoldsTheToothProfileAndPatternsItByTheToothCount()
        Dim objSpur As Spur = NewSpur(24)
        Dim objPart As PartFeaturesALL = objSpur.PartCAD(Nothing, False)

        ' The tooth: the involute flank as a spline through the profile points (taken, like
        ' PartCAD, while the model is being created), closed by the root arc about the axis from
        ' the mirrored first point to the first point.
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
    End Sub

    <Fact>
    Public Sub CreatePartInCad_WormWheel_LoftsTheToothThroughItsSectionsAndPatternsIt()
        Dim objWorm As New WormGearSet("CadTestWorm")
        Dim intSections As Integer = objWorm.PartCADGear(Nothing).SketchLoftTooth.intSketches
        Dim strLines() As String = BuildInCAD(objWorm, 1)

        ' The blank's profile carries the relations and named dimensions its lines ask for.
        Assert.Contains(strLines, Function(l) l.StartsWith("    dimension Side1@SketchRevolveCadTestWorm = "))
        Assert.Contains(strLines, Function(l) l.StartsWith("    relation sgSAMELENGTH: "))

        ' Each section lies on its own plane turned about the worm axis; the loft cuts through all.
        Dim strSections As String = String.Join(", ", Enumerable.Range(0, intSections).Select(Function(k) "WheelToothSketch" & k))
        Assert.True(intSections > 2)
        Assert.Equal(intSections, strLines.Count(Function(l) l Like "feature WheelToothSketch* on Plane*"))
        Assert.Contains("feature WheelToothCutCadTestWorm [BlendCut] on " & strSections, strLines)
        Assert.Contains("feature PatternCadTestWorm [CirPattern] on WheelToothCutCadTestWorm, Axis1 " & objWorm.intNumberOfTeeth & " instances", strLines)
    End Sub

End Class
