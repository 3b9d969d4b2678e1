Imports System.Reflection
Imports System.Windows.Forms
Imports GearTrax

''' <summary>
''' Graphics window (toolbar views, zoom, animation) and exports (X-Y file, DXF) on the default
''' gear sets, behind the licence gate.
''' </summary>
Public Class GraphicsExportTests

    Private Shared ReadOnly gfx As frmGearTrax = TestProgram.Start()
    Private Shared ReadOnly tmp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gtx_gfx_tests")).FullName

    ''' <summary>The spur/helical screen with the program's default pair.</summary>
    Private Shared Sub SpurScreen()
        DefaultGTX.tabGearTraxSelectedIndex = 0
        Default1.objAssemblyGearTeq = DefaultGTX.objSpurAssy
    End Sub

    Private Shared Sub Tool(b As ToolBarButtonsKC)
        GetType(frmGearTrax).GetMethod("ToolBarAction", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gfx, New Object() {b})
    End Sub

    <Fact>
    Public Sub ToolbarViewButtonsSetTheViewAngles()
        SpurScreen()
        Tool(ToolBarButtonsKC.Top)
        Assert.Equal(0.0F, gfx.sngEW(0))
        Assert.Equal(270.0F, gfx.sngNS(0))
        Tool(ToolBarButtonsKC.Isometric)
        Assert.Equal(330.0F, gfx.sngEW(0))
        Assert.Equal(330.0F, gfx.sngNS(0))
    End Sub

    <Fact>
    Public Sub ZoomToFitRestoresTheFittedScaleAndOrigin()
        SpurScreen()
        Tool(ToolBarButtonsKC.Zoom_to_Fit)
        Dim sngFit As Single = gfx.cI(0), sngZeroX As Single = gfx.sngZeroX(0)
        gfx.cI(0) = sngFit * 7
        gfx.sngZeroX(0) = 0
        Tool(ToolBarButtonsKC.Zoom_to_Fit)
        Assert.Equal(sngFit, gfx.cI(0))
        Assert.Equal(sngZeroX, gfx.sngZeroX(0))
        Assert.NotEqual(1.0F, sngFit)
    End Sub

    <Fact>
    Public Sub StepForwardTurnsTheDrivingGearByOneStepInRadians()
        SpurScreen()
        Dim ap As AssyPosition = DefaultGTX.objAPSpurGear1
        Dim sngBefore As Single = ap.sngMateCompensateAngle
        Dim intSpeed As Short = CShort(Default1.objOptions.Animation_Speed)
        Dim blnReverse As Boolean = Global.GearTrax.My.MyProject.Forms.Form1.mnuToolsReverseAnimationDirection.Checked
        Tool(ToolBarButtonsKC.Step_Forward)
        ' A forward step turns the first gear by 100/teeth degrees over the speed, against the
        ' direction of the divisor.
        Dim dblStep As Double = 100 / DefaultGTX.objSpurGear1.intNumberOfTeeth / intSpeed * Math.PI / 180
        Assert.Equal(If(blnReverse, dblStep, -dblStep), ap.sngMateCompensateAngle - sngBefore, 4)
    End Sub

    <Fact>
    Public Sub PauseWhileStoppedLeavesTheNextPlayRunning()
        SpurScreen()
        Dim ap As AssyPosition = DefaultGTX.objAPSpurGear1
        Tool(ToolBarButtonsKC.Pause)
        Dim sngBefore As Single = ap.sngMateCompensateAngle
        ' Play runs until a Pause pressed while it plays.
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     tmr.Stop()
                                     Tool(ToolBarButtonsKC.Pause)
                                 End Sub
            tmr.Start()
            Tool(ToolBarButtonsKC.Play_Foward)
        End Using
        Assert.NotEqual(sngBefore, ap.sngMateCompensateAngle)
    End Sub

    <Fact>
    Public Sub ArcByCenter_ClockwiseDrawsTheSameQuarterAsCounterClockwiseTheOtherWay()
        ' The quarter from 0 degrees clockwise to 270 degrees is the one from 270 counter-clockwise to 0.
        Dim intCCW As Integer = DrawnPixels(Sub(g, p, ap) DrawRoutines.DrawArcByCenter2d(g, p, 0, 0, 0, -2, 2, 0, 1, 0, 1))
        Assert.InRange(DrawnPixels(Sub(g, p, ap) DrawRoutines.DrawArcByCenter2d(g, p, 0, 0, 2, 0, 0, -2, 1, 0, -1)), intCCW * 0.9, intCCW * 1.1)
        Assert.InRange(DrawnPixels(Sub(g, p, ap) DrawRoutines.DrawArcByCenter(g, p, 0, 0, 2, 0, 0, -2, 1, 0, -1)), intCCW * 0.9, intCCW * 1.1)
        ' From -45 degrees counter-clockwise to 0 is an eighth, not the whole circle.
        Assert.InRange(DrawnPixels(Sub(g, p, ap) DrawRoutines.DrawArcByCenter2d(g, p, 0, 0, Math.Sqrt(2), -Math.Sqrt(2), 2, 0, 1, 0, 1)), intCCW * 0.4, intCCW * 0.6)
        ' Scaled by 0.1, the arc about (5, 0) is drawn about (0.5, 0), inside the bitmap.
        Assert.InRange(DrawnPixels(Sub(g, p, ap) DrawRoutines.DrawArcByCenter(g, p, 5, 0, 5, -20, 25, 0, 0.1, 0, 1)), intCCW * 0.9, intCCW * 1.1)
    End Sub

    <Fact>
    Public Sub RingFace_DrawsTheSameTwoCirclesWhicheverIsNamedInner()
        ' Under a mate turn of 30 degrees, the circles of diameter 1 at depth 0.5 and 2 at -0.5
        ' are the same whichever one is passed first.
        Dim intOne As Integer = DrawnPixels(Sub(g, p, ap) DrawRoutines.DrawRingFace3dOLD(g, p, 1, 2, 0, 0, 0.5, -0.5, True, 30, 0, 0, 60, 1, 0.25, False, 0))
        Assert.Equal(intOne, DrawnPixels(Sub(g, p, ap)
                                             DrawRoutines.DrawRingFace3dOLD(g, p, 1, 2, 0, 0, 0.5, -0.5, True, 30, 0, 0, 60, 1, 0.25, False, 0)
                                             DrawRoutines.DrawRingFace3dOLD(g, p, 2, 1, 0, 0, -0.5, 0.5, True, 30, 0, 0, 60, 1, 0.25, False, 0)
                                         End Sub))
    End Sub

    <Fact>
    Public Sub WormWheelWithoutHubs_DrawsItsBoreByTheKeywayAngleAlone()
        Dim w As New WormGearSet("HubWorm") With {.Units = ciUnits.Inches, .Number_of_Teeth = "40", .Number_of_Threads = "2", .Bore = "1", .Keyway = HubBore.BoreKeyway.ANSI_Square_Keyway}
        w.dblHubDiameterSide(1) = 0
        w.dblHubDiameterSide(2) = 0
        ' A turn of pi/4 moves the keyway by -pi/4 * 2/40 = -pi/80; on a tooth centre (pi/40 on)
        ' it lies at pi/80, where a turn of -pi/4 puts it on a space centre.
        Dim draw = Sub(g As Drawing.Graphics, p As Drawing.Pen, ap As AssyPosition, sngTurn As Single, pos As KeywayPos)
                       ap.sngMateCompensateAngle = sngTurn
                       w.Keyway_Position = pos
                       DrawRoutines.DrawHub(g, w, ap, w.dblCenterDistance, 0, 0, 120, 30, 0.5, p, 1)
                   End Sub
        Dim intOne As Integer = DrawnPixels(Sub(g, p, ap) draw(g, p, ap, Math.PI / 4, KeywayPos.On_Tooth_Center))
        Assert.InRange(DrawnPixels(Sub(g, p, ap)
                                       draw(g, p, ap, Math.PI / 4, KeywayPos.On_Tooth_Center)
                                       draw(g, p, ap, -Math.PI / 4, KeywayPos.On_Space_Center)
                                   End Sub), intOne, intOne * 1.02)
    End Sub

    <Fact>
    Public Sub WormKeywaySketchFollowsTheWormKeyway()
        ' The worm keyway sketch, ANSI square in a 1 inch worm bore, is the wheel's own sketch for
        ' that keyway and bore, whatever keyway the wheel has.
        Dim w As New WormGearSet("KeyWorm") With {.Units = ciUnits.Inches, .Bore = "1", .Keyway = HubBore.BoreKeyway.ANSI_Square_Keyway, .Keyway_Worm = HubBore.BoreKeyway.ANSI_Square_Keyway, .dblWormBore = 1}
        Dim sketch = Function(intWorm As Short) String.Join(" ", w.colKeyway(w, intWorm).Cast(Of LineCI).Select(Function(l) l.Xs & "," & l.Ys & "," & l.Xe & "," & l.Ye))
        Dim strWheel As String = sketch(0)
        w.Keyway = HubBore.BoreKeyway.British_Metric_Keyway
        Assert.Equal(strWheel, sketch(2))
    End Sub

    <Fact>
    Public Sub PartFromAnOlderFileTakesTheNonStandardKeyseat()
        ' A part from an older file holds only the hub diameters of sides 1 and 2 (indices 0 to 2);
        ' the non-standard keyseat width and depth are still written and read back.
        Dim w As New Spur("OldHub") With {.Units = ciUnits.Inches}
        GetType(HubBore).GetField("m_dblHubDiameterSide", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(w, New Double(2) {})
        w.Keyway = HubBore.BoreKeyway.Non_Standard
        w.Keyseat_Width = "0.25"
        w.Keyseat_Depth = "0.1"
        Assert.Equal(0.25, w.dblKeyWidthD, 6)
        Assert.Equal(0.1, w.dblKeyDepthE, 6)
    End Sub

    <Fact>
    Public Sub InvoluteXYTextFileHoldsTheToothPointsOfThePinion()
        SpurScreen()
        Dim s As Spur = DefaultGTX.objSpurGear1
        ' The file goes beside the gear's own file: the gear is given the test folder for the export.
        Dim fldPath As FieldInfo = GetType(Mating).GetField("m_strFullPathName", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim strOldPath As Object = fldPath.GetValue(s)
        Dim strFile As String = Path.Combine(tmp, s.strName & ".txt")
        If File.Exists(strFile) Then File.Delete(strFile)
        s.strPath = tmp
        Try
            Using m As New GfxModal(Nothing, DialogResult.Yes, DialogResult.Yes)
                gfx.CreateInvoluteXYFile(FileType.Text, Nothing, False, "")
            End Using
        Finally
            fldPath.SetValue(s, strOldPath)
        End Try
        s.Recalculate = True
        Dim db() As Double = s.myDB(s.Material_Condition, False, True)
        Dim rows() As String = File.ReadAllLines(strFile)
        Assert.Equal(db.Length \ 2, rows.Length)
        For i As Integer = 0 To rows.Length - 1
            Dim xy() As String = rows(i).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(CSng(db(i * 2)).ToString, xy(0))
            Assert.Equal(CSng(db(i * 2 + 1)).ToString, xy(1))
        Next
        ' The profile lies between the root and the outside circle of the pinion.
        Dim dblR As Double = Math.Sqrt(db(0) ^ 2 + db(1) ^ 2)
        Assert.InRange(dblR, s.dblMinorDiameter / 2 - 0.0001, s.dblMajorDiameter / 2 + 0.0001)
    End Sub

    <Fact>
    Public Sub DxfOfThePinionHasOneEntityPerSegmentArcAndBore()
        SpurScreen()
        Dim s As Spur = DefaultGTX.objSpurGear1
        Dim lines() As String = DxfLines(s, "Pinion.DXF")
        s.Recalculate = True
        Dim intPoints As Integer = s.myDB(s.Material_Condition, False, True).Length \ 2
        ' Each tooth: two lines per step of two points; an arc joins each tooth to the next and
        ' one closes the outline; the bore is a circle, or an arc and three lines with a keyway.
        Dim intExpected As Integer = s.intNumberOfTeeth * 2 * ((intPoints - 3) \ 2 + 1) + s.intNumberOfTeeth
        If s.dblBore(s) > 0 Then intExpected += If(s.Keyway = HubBore.BoreKeyway.Bore_only, 1, 4)
        Dim intStart As Integer = Array.IndexOf(lines, "ENTITIES")
        Dim intEnd As Integer = Array.IndexOf(lines, "ENDSEC", intStart)
        Dim intCount As Integer = 0
        For i As Integer = intStart + 1 To intEnd - 1
            If lines(i - 1).Trim = "0" AndAlso {"LINE", "ARC", "CIRCLE"}.Contains(lines(i)) Then intCount += 1
        Next
        Assert.Equal(intExpected, intCount)
        ' Between the header and trailer of Documents\HeaderDXF.txt and TrailerDXF.txt.
        Assert.Equal("HEADER", lines(3))
        Assert.Equal("EOF", lines.Last(Function(l) l <> ""))
    End Sub

    ''' <summary>The DXF of a component written through the graphics window, its offer to open it declined.</summary>
    Private Function DxfLines(objCom As Object, strName As String) As String()
        Dim strFile As String = Path.Combine(tmp, strName)
        If File.Exists(strFile) Then File.Delete(strFile)
        Using m As New GfxModal(strFile, DialogResult.No)
            gfx.CreateInvoluteXYFile(FileType.DXF, objCom, False, objCom.strName)
            Assert.Contains(strFile & " was created.  Would you like to open the file in the default DXF program?", m.Texts)
        End Using
        Return File.ReadAllLines(strFile)
    End Function

    <Fact>
    Public Sub DxfSketchMirroredInXAndY_DrawsEachMirroredArcOverTheMirroredSweep()
        ' One arc from 30 to 60 degrees, counter-clockwise from its start to its end.
        Dim arc As New ArcByCSECI With {.Direction = 1, .Xs = Math.Cos(Math.PI / 6), .Ys = Math.Sin(Math.PI / 6), .Xe = Math.Cos(Math.PI / 3), .Ye = Math.Sin(Math.PI / 3)}
        Dim ske As New SketchCI With {.Entities = New Collection}
        ske.Entities.Add(arc)
        Dim strFile As String = Path.Combine(tmp, "MirroredArc.DXF")
        If File.Exists(strFile) Then File.Delete(strFile)
        Using m As New GfxModal(strFile, DialogResult.No)
            CadRoutines.DrawDXFSketch(ske, "MirroredArc", ciUnits.Inches, -1, -1)   ' as the elliptical gear's full tooth pattern
        End Using
        Dim lines() As String = File.ReadAllLines(strFile)
        Dim sweeps As New List(Of String)
        For i As Integer = 1 To lines.Length - 1
            If lines(i) = "ARC" AndAlso lines(i - 1).Trim = "0" Then
                Dim j As Integer = Array.IndexOf(lines, "50", i)
                sweeps.Add(Math.Round(Val(lines(j + 1)), 4) & " to " & Math.Round(Val(lines(j + 3)), 4))
            End If
        Next
        ' The original, its mirror in X, its mirror in Y and the two mirrors together (a half turn).
        Assert.Equal({"30 to 60", "120 to 150", "-60 to -30", "210 to 240"}, sweeps.ToArray())
    End Sub

    <Fact>
    Public Sub DxfOfTheExternalSplineIsWrittenWhole()
        ' The entities section is closed and the trailer follows it.
        Dim lines() As String = DxfLines(DefaultGTX.objSplineEXT, "SplineEXT.DXF")
        Assert.Contains("ENDSEC", lines)
        Assert.Equal("EOF", lines.Last(Function(l) l <> ""))
    End Sub

End Class
