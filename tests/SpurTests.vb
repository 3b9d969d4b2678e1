Imports GearTrax

Public Class SpurTests

    ''' <summary>The program's default 18/28 spur pair, 10 diametral pitch, 20 degree coarse-pitch, in inches.</summary>
    Private Shared Sub UseDefaultSpurPair()
        If DefaultGTX.objSpurAssy.colAssyPositions.Count = 0 Then DefaultGTX.CreateAssemblies()
        Default1.objAssemblyGearTeq = DefaultGTX.objSpurAssy
        For Each s As Spur In {DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2}
            s.Units = ciUnits.Inches
            s.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_20deg
            s.External_Internal_Rack = Spur.ExternalInternalRack.External
            s.dblHelicalAngle = 0
            s.dblBacklash = 0
            s.dblAddModCoef = 0
            s.dblDiametralPitch = 10
        Next
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
        DefaultGTX.objSpurGear2.intNumberOfTeeth = 28
    End Sub

    <Fact>
    Public Sub DefaultPair_GivesPitchDiametersCentreDistanceAndContactRatio()
        UseDefaultSpurPair()
        Assert.Equal(1.8, DefaultGTX.objSpurGear1.dblPitchDiameter, 9)
        Assert.Equal(2.8, DefaultGTX.objSpurGear2.dblPitchDiameter, 9)
        Assert.Equal(2.3, DefaultGTX.objAPSpurGear2.dblCenterDistanceActual, 6)
        ' Contact ratio = path of contact / base pitch, the path running from the gear's tip circle
        ' to the pinion's tip circle along the line of action.
        Dim rb1 As Double = 0.9 * Math.Cos(20 * Math.PI / 180), rb2 As Double = 1.4 * Math.Cos(20 * Math.PI / 180)
        Dim Z As Double = Math.Sqrt(1.0 ^ 2 - rb1 ^ 2) + Math.Sqrt(1.5 ^ 2 - rb2 ^ 2) - 2.3 * Math.Sin(20 * Math.PI / 180)
        Assert.Equal(Z / (Math.PI / 10 * Math.Cos(20 * Math.PI / 180)), DefaultGTX.objAPSpurGear2.dblContactRatioSpur, 6)
    End Sub

    <Fact>
    Public Sub ToothPoints_FollowTheInvoluteFromTipToBaseAndEndAtTheRoot()
        Global.GearTrax.My.MyProject.Forms.frmGearTrax.blnCreatingModel = False ' the screen profile; a model's tips run 2.5 % longer
        Dim s As New Spur("SpurTestTooth")
        s.Units = ciUnits.Inches
        s.intNumberOfTeeth = 18
        s.Recalculate = True
        Dim db() As Double = s.myDB(s.Material_Condition, False, True)
        ' Pairs of (radial, across) values, centred on the tooth space: half the space angle at
        ' radius r is pi/N minus the half tooth angle s/(2R) + inv(20 deg) - inv(alpha at r).
        Dim inv = Function(a As Double) Math.Tan(a) - a
        Dim rb As Double = s.dblBaseDiameter / 2, intFlank As Integer
        For k As Integer = 0 To db.Length - 1 Step 2
            Dim r As Double = Math.Sqrt(db(k) ^ 2 + db(k + 1) ^ 2)
            If r < rb - 0.000001 Then Exit For
            Dim dblHalfTooth As Double = s.dblToothThickness / s.dblPitchDiameter + inv(20 * Math.PI / 180) - inv(Math.Acos(Math.Min(1, rb / r)))
            Assert.Equal(Math.PI / 18 - dblHalfTooth, Math.Atan2(-db(k + 1), db(k)), 4)
            intFlank += 1
        Next
        Assert.True(intFlank > 10)
        Assert.Equal(1.0, Math.Sqrt(db(0) ^ 2 + db(1) ^ 2), 6)
        Assert.Equal(s.dblMinorDiameter / 2, db(db.Length / 2 - 1), 6)
        Assert.Equal(db(1), -db(db.Length - 1), 9)
    End Sub

    <Fact>
    Public Sub HelixAngle_GoesToTheMateAndGivesTransverseValues()
        UseDefaultSpurPair()
        DefaultGTX.objSpurGear1.Helix_Angle = "15"
        Dim s As Spur = DefaultGTX.objSpurGear2
        Assert.Equal(15, s.dblHelicalAngle, 9)
        Assert.True(s.isHelical)
        Assert.Equal(28 / (10 * Math.Cos(15 * Math.PI / 180)), s.dblPitchDiameter, 9)
        Assert.Equal(Math.Atan(Math.Tan(20 * Math.PI / 180) / Math.Cos(15 * Math.PI / 180)) * 180 / Math.PI, s.dblPressureAngle, 9)
        ' The span formula is for spur gears only; a helical gear shows none.
        Assert.Equal("n/a", s.Span_Measurement)
        DefaultGTX.objSpurGear1.Helix_Angle = "0"
    End Sub

    <Fact>
    Public Sub SpanMeasurement_Unreachable_SaysSoAndReturns()
        Dim s As New Spur("SpurSpan")
        s.Units = ciUnits.Inches
        s.intNumberOfTeeth = 18
        Using m As New GfxModal(Nothing)
            s.Span_Measurement = "100"                                                 ' no tooth up to the circular pitch reaches 100 in
            s.External_Internal_Rack = Spur.ExternalInternalRack.Internal
            s.Span_Measurement = "100"
            Assert.Equal(2, m.Texts.Count)
            Assert.All(m.Texts, Sub(t) Assert.StartsWith("GearTrax was not able to compute", t))
        End Using
    End Sub

    <Fact>
    Public Sub BevelPair_TakesItsPitchAnglesFromTheToothCounts()
        If DefaultGTX.objBevelAssy.colAssyPositions.Count = 0 Then DefaultGTX.CreateAssemblies()
        Default1.objAssemblyGearTeq = DefaultGTX.objBevelAssy
        Dim b1 As Bevel = DefaultGTX.objBevel01, b2 As Bevel = DefaultGTX.objBevel02
        b1.intNumberOfTeeth = 20
        b2.intNumberOfTeeth = 40
        DefaultGTX.objAPBevel02.SetBevelPair()
        Assert.Equal(Math.Atan(0.5) * 180 / Math.PI, b1.dblPitchAngle, 6)
        Assert.Equal(90 - Math.Atan(0.5) * 180 / Math.PI, b2.dblPitchAngle, 6)
        Assert.Equal(20 / b1.dblDiametralPitch * b1.Inch, b1.dblPitchDiameter, 6)
        Assert.Equal(b1.dblPitchDiameter / 2 / Math.Sin(Math.Atan(0.5)), b1.dblConeDistance, 6)
    End Sub

    <Fact>
    Public Sub Backlash_OverAQuarterOfTheCircularPitch_IsAnAlert()
        UseDefaultSpurPair()
        Dim s As Spur = DefaultGTX.objSpurGear1
        s.Backlash = "0.1in"
        Assert.Equal("0.1000in", s.Backlash)
        Assert.Equal("The backlash is greater than 1/4 of the circular pitch.", s.Alerts(15))
        s.Backlash = "0.002in"
        Assert.Equal("0.0020in", s.Backlash)
        Assert.Equal("", s.Alerts(15))
    End Sub

    <Fact>
    Public Sub SwitchUnits_ScalesTheHubProjections()
        Dim s As New Spur("SpurTestHub")
        s.Units = ciUnits.Inches
        s.dblHubDiameterSide(1) = 2
        s.dblHubProjectionSide(1) = 0.5
        s.dblHubProjectionSide(2) = 0.25
        s.Units = ciUnits.Metric
        Assert.Equal(12.7, s.dblHubProjectionSide(1), 4)
        Assert.Equal(6.35, s.dblHubProjectionSide(2), 4)
    End Sub

    <Fact>
    Public Sub IsoCumulativePitchDeviation_GradesTheGrade5ValueOnce()
        Dim s As New Spur("SpurTestIso")
        s.Units = ciUnits.Inches
        s.intNumberOfTeeth = 18 ' 10 diametral pitch: module 2.54, reference diameter 45.72 mm
        s.Accuracy_Grade_ISO = Spur.ISO1328.Q_7
        s.intNumOfSuccessivePitchesISO = 3
        ' ISO 1328-1: at grade 5 fpt = 0.3 (m + 0.4 sqrt d) + 4 and fpk = fpt + 1.6 sqrt((k - 1) m),
        ' with m and d the band means sqrt(2 * 3.5) and sqrt(20 * 50); each grade step is sqrt 2.
        Dim m As Double = Math.Sqrt(7), d As Double = Math.Sqrt(1000)
        Assert.Equal(11, s.dblISO_SinglePitchDeviation_um)
        Assert.Equal(Math.Round(2 * (0.3 * (m + 0.4 * Math.Sqrt(d)) + 4 + 1.6 * Math.Sqrt(2 * m))), s.dblISO_CumulativePitchDeviation_um)
    End Sub

    <Fact>
    Public Sub Sizing_ExternalPair_PinionDiameterIsTwiceTheCentreDistanceOverRatioPlusOne()
        UseDefaultSpurPair()
        ' d = 2C / (mG + 1) for an external pair: 2 x 2.3 / (28 / 18 + 1) = 1.8, the pinion's pitch diameter.
        Assert.Equal(1.8, objSpurSizingp.dbld, 6)
    End Sub

    <Fact>
    Public Sub Sizing_HelicalPair_AxialContactRatioTakesTheFaceWidth()
        UseDefaultSpurPair()
        Dim dblWidths() As Double = {DefaultGTX.objSpurGear1.dblFaceWidth, DefaultGTX.objSpurGear2.dblFaceWidth}
        DefaultGTX.objSpurGear1.dblFaceWidth = 1.5
        DefaultGTX.objSpurGear2.dblFaceWidth = 1.5
        DefaultGTX.objSpurGear1.Helix_Angle = "15"
        ' mF = F / px, with the axial pitch px = pi / (Pn sin 15 deg): 1.5 x 10 x sin 15 / pi = 1.236.
        Dim dblmF As Double = objSpurSizingg.dblmF
        DefaultGTX.objSpurGear1.Helix_Angle = "0"
        DefaultGTX.objSpurGear1.dblFaceWidth = dblWidths(0)
        DefaultGTX.objSpurGear2.dblFaceWidth = dblWidths(1)
        Assert.Equal(1.5 * 10 * Math.Sin(15 * Math.PI / 180) / Math.PI, dblmF, 6)
    End Sub

    <Fact>
    Public Sub Sizing_GearToothLoad_IsThePinionsTangentialLoad()
        UseDefaultSpurPair()
        objSpurSizingp.blnPinion = True
        objSpurSizingg.blnPinion = False
        ' Wt = T / (d / 2) with the pinion's torque and working diameter 2C x 18 / 46 = 1.8; the gear carries the same load.
        Assert.Equal(objSpurSizingp.dblTorque / 0.9, objSpurSizingp.dblToothLoad, 3)
        Assert.Equal(objSpurSizingp.dblTorque / 0.9, objSpurSizingg.dblToothLoad, 3)
    End Sub

    <Fact>
    Public Sub Sizing_ExcelExport_WritesEveryRowAndTheBendingStress()
        UseDefaultSpurPair()
        objSpurSizingp.blnPinion = True
        objSpurSizingg.blnPinion = False
        For Each g As Spur In {DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2}
            g.dblKo = 1 : g.dblKv = 1 : g.dblKs = 1 : g.dblKm = 1 : g.dblKB = 1 : g.dblSF = 1.2
        Next
        objSpurSizingp.Recalculate()
        objSpurSizingg.Recalculate()
        Using New GfxModal(Nothing, Windows.Forms.DialogResult.Yes)                     ' Yes: a new workbook
            objSpurSizingp.CreateDataFile(DataFileType.Excel)
        End Using
        Dim f As FileInfo = New DirectoryInfo(Path.Combine(Path.GetTempPath(), "Excel stand-in")).GetFiles().OrderBy(Function(x) x.LastWriteTimeUtc).Last()
        Dim strRows() As String = File.ReadAllLines(f.FullName)
        Assert.StartsWith("Allowable Contact Stress, PSI" & vbTab & "sac" & vbTab, strRows.Last())
        ' The bending stress row holds st, not the bending safety factor SF = 1.2.
        Assert.Contains("Bending Stress, PSI" & vbTab & "st" & vbTab & objSpurSizingp.st & vbTab & objSpurSizingg.st, strRows)
    End Sub

End Class
