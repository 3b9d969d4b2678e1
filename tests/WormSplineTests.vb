Imports System.Drawing
Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>Worm gear set and external/internal splines: values, rules and drawing.</summary>
Public Class WormSplineTests

    ''' <summary>
    ''' Every worm test starts from this set: 8 diametral pitch, a 40 tooth wheel, 2 threads and a
    ''' 1.5 in worm pitch diameter, all entered as text as the screen would enter them.
    ''' </summary>
    Private Shared Function NewWorm() As WormGearSet
        Dim w As New WormGearSet("Worm01")
        w.Units = ciUnits.Inches
        w.Gear_Standard = WormGearSet.Standards.Coarse_Pitch_Involute_20deg
        w.Diametral_Pitch = "8"
        w.Number_of_Teeth = "40"
        w.Number_of_Threads = "2"
        w.Diameter_Pitch_Worm = "1.5"
        Return w
    End Function

    <Fact>
    Public Sub WormSet_ComputesTheSet_AndDraws()
        Dim w = NewWorm()
        Assert.Equal(5.0, w.dblPitchDiameter, 6)                                   ' 40 / 8
        ' The lead is the thread count times the axial pitch: 2 x pi / 8 = 0.7854 in.
        Assert.Equal(2 * Math.PI / 8, w.dblWormLead, 6)                            ' 2 threads x axial pitch
        ' The helix angle is atan(lead / (pi d1)): atan(0.7854 / 4.7124) = atan(1/6), about 9.46
        ' degrees.
        Assert.Equal(Math.Atan(w.dblWormLead / (Math.PI * 1.5)) * 180 / Math.PI, w.dblWormHelixAngle, 6)
        Assert.Equal(3.25, w.dblCenterDistance, 6)                                 ' (1.5 + 5) / 2
        Assert.Equal(1.75, w.dblWormOD, 6)                                         ' addendum 1 / 8 each side
        Assert.Equal(1.25 / 8, w.dblDedendumGear, 6)                               ' (1 + 0.25) / 8
        ' The throat diameter of 5.25 is 5 plus an addendum of 1/8 on each side, and with two
        ' threads 0.4775 p adds 0.1875 in, giving 5.4375 in.
        Assert.Equal(5.25 + 0.4775 * Math.PI / 8, w.dblGearOD, 6)                  ' throat + 0.4775 p (2 threads)
        ' The wheel tooth is half the circular pitch: pi / 8 / 2.
        Assert.Equal(Math.PI / 16, w.dblToothThicknessGear, 6)
        ' The worm is drawn turned by 90 degrees plus its helix angle.
        Assert.True(DrawnPixels(Sub(g, p, ap) w.DrawWormGearSet(w, ap, g, p, 90 + w.dblWormHelixAngle, 0, 0, 1)) > 50)
    End Sub

    <Fact>
    Public Sub WormSet_PressureAngle_EnteredAxialUnderCustom_FixedByInvoluteStandard()
        Dim w = NewWorm()
        ' Under Custom_Coefficients, the entered angle is taken as axial and kept in
        ' dblPressureAngle.
        w.Gear_Standard = WormGearSet.Standards.Custom_Coefficients
        w.Pressure_Angle = "25"
        Assert.Equal(25, w.dblPressureAngle, 6)
        Assert.True(w.dblNormalPressureAngle < 25)                                 ' stored in the normal plane
        ' A fixed standard ignores the entry, so the fine-pitch standard keeps its 14.5 degree
        ' normal angle.
        w.Gear_Standard = WormGearSet.Standards.Fine_Pitch_Involute_14deg
        w.Pressure_Angle = "25"
        Assert.Equal(14.5, w.dblNormalPressureAngle, 6)
    End Sub

    <Fact>
    Public Sub WormSet_RejectsACenterDistanceThatLeavesNoWorm()
        Dim w = NewWorm()
        w.Center_Distance = "2.6"                                                  ' worm PD 0.2, less than 2 addenda
        ' The refused entry leaves the worm pitch diameter at 1.5 in.
        Assert.Equal(1.5, w.dblWormPitchDiameter, 6)
        ' 3.5 in gives a worm pitch diameter of 2 x 3.5 - 5 = 2.0 in, which is accepted.
        w.Center_Distance = "3.5"
        Assert.Equal(2.0, w.dblWormPitchDiameter, 6)
    End Sub

    <Fact>
    Public Sub WormSet_LeadAngle_TakesDegrees()
        Dim w = NewWorm()
        ' The getter shows the angle as "0.00000deg"; the same text entered back sets it.
        w.Lead_Worm_Angle = "7deg"
        ' Lead_Worm_Angle and dblWormHelixAngle hold the same angle.
        Assert.Equal(7, w.dblWormHelixAngle, 6)
    End Sub

    <Fact>
    Public Sub WormSet_CrowningNoteLandsInWarnings()
        Dim w = NewWorm()
        ' Reading Crowning_Drop with no drop set writes the note in slot 24 of strWarnings.
        Dim s = w.Crowning_Drop
        Assert.Equal("A crowning drop has not been specified. Models should not be used for manufacturing.", w.strWarnings(24))
    End Sub

    <Fact>
    Public Sub WormSet_WormKeyseat_TakesTheWormKeywayAndBore_NotTheWheels()
        Dim w = NewWorm()
        ' The wheel keeps a plain bore while the worm gets an ANSI square keyway, so any keyseat
        ' on the worm must come from the worm's own settings.
        w.Keyway = HubBore.BoreKeyway.Bore_only
        w.Keyway_Worm = HubBore.BoreKeyway.ANSI_Square_Keyway
        w.dblWormBore = 0.5
        ' ANSI square key for a 0.5 in bore: 0.125 wide and high; the hub keyseat is half the height.
        Dim intPixels(1) As Integer
        For i As Integer = 0 To 1
            ' dblBore(w) is the wheel bore; it is set to 0.5 in and then 2.0 in to show that the
            ' worm keyseat and drawing do not follow it.
            w.dblBore(w) = {0.5, 2.0}(i)
            ' Format with strDecimals and LengthUnits builds the same text the getter shows, so
            ' the comparison is on exact text.
            Assert.Equal(Format(0.0625, w.strDecimals & w.LengthUnits), w.Keyseat_Depth_Worm)
            Assert.Equal(Format(0.125, w.strDecimals & w.LengthUnits), w.Keyseat_Width_Worm)
            intPixels(i) = DrawnPixels(Sub(g, p, ap) WormGearSet.DrawWormRevolve(w, ap, g, p, 0, 0, 0, 1))
        Next
        Assert.Equal(intPixels(0), intPixels(1))                                   ' the wheel bore leaves the worm as it is
        ' A set from an older file holds a shorter stream; a non-standard keyseat depth still reads and writes.
        GetType(WormGearSet).GetField("m_dblStream", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(w, New Double(9) {})
        w.Keyway_Worm = HubBore.BoreKeyway.Non_Standard
        ' 0.1 in differs from the square-key depth of 0.0625 in, so it goes through the
        ' Non_Standard path.
        w.Keyseat_Depth_Worm = "0.1"
        Assert.Equal(Format(0.1, w.strDecimals & w.LengthUnits), w.Keyseat_Depth_Worm)
    End Sub

    <Fact>
    Public Sub WormSet_OverThreeWires_WithBacklash_TakesTheLeadAngleTermOverThePitchDiameter()
        Dim w = NewWorm()
        ' The backlash enters the measurement as the 2 B cos g term below.
        w.Backlash_Worm = "0.002in"
        ' Three wires in the normal plane, in mm: d1 - (pi mn + 2 B cos g) / (2 tan an) + dp (1 + 1 / sin an)
        ' - (dp cos an sin g)^2 / (2 d1).
        Dim d1 As Double = 1.5 * 25.4, dp As Double = w.dblPinDiameterMM, B As Double = 0.002 * 25.4
        Dim g As Double = w.dblWormHelixAngle * Math.PI / 180, an As Double = w.dblNormalPressureAngle * Math.PI / 180
        Dim M As Double = d1 - (Math.PI * w.dblModuleNormal + 2 * B * Math.Cos(g)) / (2 * Math.Tan(an)) + dp * (1 + 1 / Math.Sin(an)) - (dp * Math.Cos(an) * Math.Sin(g)) ^ 2 / (2 * d1)
        Assert.Equal(M / 25.4, w.dblOver3Pins, 6)
    End Sub

    <Fact>
    Public Sub WormSet_AddendumModificationLengths_ReadBackAsEntered_AndMoveTheCenter()
        ' The same entries are checked on a stub-standard set and on one set through the normal
        ' gear system.
        For Each blnStub As Boolean In {False, True}
            Dim w = NewWorm()
            If blnStub Then w.Gear_Standard = WormGearSet.Standards.Stub_Involute_20deg Else w.Gear_System = WormGearSet.GearSystem.Normal_System
            Dim dblCenter As Double = w.dblCenterDistance
            w.Addendum_Modification_Wheel = "0.02in"
            w.Addendum_Modification_Worm = "-0.01in"
            Assert.Equal(Format(0.02, w.strDecimals & w.LengthUnits), w.Addendum_Modification_Wheel)
            Assert.Equal(Format(-0.01, w.strDecimals & w.LengthUnits), w.Addendum_Modification_Worm)
            ' The centre moves by the sum of the two modifications: 0.02 + (-0.01) = 0.01 in.
            Assert.Equal(dblCenter + 0.01, w.dblCenterDistance, 6)
        Next
    End Sub

    <Fact>
    Public Sub AcmeScrew_ZeroPitchEntry_LeavesThePitch_AndThePartsBuild()
        Dim a As New ACMEScrewThreadSet("ACME01")
        a.Pitch = "0"                                                              ' the CAD plane count would overflow a Short
        ' The refused entry leaves the 0.1 lead, and the screw and nut CAD parts are both built
        ' with it.
        Assert.Equal(0.1, a.PartCADScrew.WormHelix.dblWormLead, 6)
        Assert.Equal(0.1, a.PartCADNut.WormHelix.dblWormLead, 6)
    End Sub

    <Fact>
    Public Sub AnsiSplinePair_Dimensions_AndDraw()
        Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
        ' Typing the loop variable as Object gives late binding, so the same property names reach
        ' both the external and the internal spline.
        For Each s As Object In {se, si}
            s.Units = ciUnits.Inches
            s.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
            s.Pitch_Diametral = "16"
            s.Number_of_teeth = 16
        Next
        ' The pitch diameter is N / P: 16 / 16 = 1.0 in.
        Assert.Equal(1.0, se.dblPitchDiameter, 6)
        Assert.Equal(17 / 16, se.dblMajorDiameterMax, 6)                           ' (N + 1) / P
        Assert.Equal(17.8 / 16, si.dblMajorDiameterMin, 6)                         ' (N + 1.8) / P
        ' The designations fix the exact text, spacing included; the internal one adds H after the
        ' class.
        Assert.Equal("EXT 16Z x 16/32 x 30R x 5 ANSI B92.1-1996", se.Designation)
        Assert.Equal("INT 16Z x 16/32 x 30R x 5H ANSI B92.1-1996", si.Designation)
        Assert.True(DrawnPixels(Sub(g, p, ap) se.DrawExternalSpline(ap, Nothing, se, g, p, 0, 0, 0, 0, 0, 6, 1)) > 50)
        Assert.True(DrawnPixels(Sub(g, p, ap) si.DrawInternalSpline(ap, Nothing, si, g, p, 0, 0, 0, 0, 0, 6, 1)) > 50)
    End Sub

    <Fact>
    Public Sub DinReferenceDiameters_Module5_15Teeth_Are82And85()
        ' 85 x 5 takes 15 teeth (x = +0.45) as well as 16 (x = -0.05), as 75 x 5 takes 13 and 14.
        Assert.Equal(0.45, Formulas.dblDINShaftAddModCoef(5, 85, 15), 6)
        ' For module 5 and 15 teeth, both 82 and 85 come back, in that order.
        Assert.Equal({82, 85}, Formulas.dblDINRefDiaByTeeth(5, 15))
    End Sub

    <Fact>
    Public Sub AnsiSplineMajorFit_MaxEffectiveThickness_SameInMetric()
        Dim dblThickness(1) As Double
        For Each u As ciUnits In {ciUnits.Inches, ciUnits.Metric}
            Dim se As New SplineExternal("SplineEXT")
            se.Units = u
            se.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
            se.Pitch_Diametral = "16"
            se.Number_of_teeth = 16
            se.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit
            se.Tolerance_Class = SplineExternal.enumTolerance_Class.Class_5
            ' Slot 0 keeps the inch result and slot 1 the metric one.
            dblThickness(If(u = ciUnits.Inches, 0, 1)) = se.dblMaxEffectiveToothThickness
        Next
        ' pi / 32 is 0.09817 in.
        Assert.Equal(Math.PI / 32 - 0.000015, dblThickness(0), 4)                 ' pi / 2P less the clearance
        ' The metric thickness must equal the inch value times 25.4, to three places.
        Assert.Equal(25.4 * dblThickness(0), dblThickness(1), 3)
    End Sub

    <Fact>
    Public Sub OverPins_UnreachableMeasurement_SaysSoAndReturns()
        Dim se As New SplineExternal("SplineEXT")
        se.Units = ciUnits.Inches
        se.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
        se.Pitch_Diametral = "16"
        se.Number_of_teeth = 16
        Using m As New GfxModal(Nothing)
            ' Assert.Single requires exactly one message box, whose text GfxModal caught while
            ' answering it Cancel.
            Tolerance.MsgOverPinMeasurement(se, 100, 1, False)                        ' no tooth up to 5 in reaches 100 in
            Assert.StartsWith("GearTrax was not able to compute", Assert.Single(m.Texts))
        End Using
    End Sub

    <Fact>
    Public Sub DinSpline_Module2_56Teeth_GagesOverTenTeeth()
        Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
        For Each s As Object In {se, si}
            s.Standard = SplineInherit.InternationalStandard.DIN_5480
            s.intNumberOfTeeth = 56                                                ' outside the series: x = 0, as the screen sets it
            s.dblAddModCoef = 0
        Next
        Assert.Equal(114, se.dblDINReferenceDiameter, 6)                          ' module 2: 112 + 2.2
        ' k = z * 30 / 180 + 0.5 = 9.8; over 11 teeth the flanks would be met beyond the tip.
        Assert.Equal(" 10", se.Chordal_Measurement_Teeth_to_Gage_Over)
        ' The internal spline gages over the same 10 teeth.
        Assert.Equal(10, si.intNumberOfTeethtoGageOver)
    End Sub

    <Fact>
    Public Sub DinSplinePair_35x2x16_Dimensions()
        Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
        se.Standard = SplineInherit.InternationalStandard.DIN_5480
        si.Standard = SplineInherit.InternationalStandard.DIN_5480
        ' As SetDIN5480_Ref_Dia_and_Modification does for module 2, 16 teeth, reference diameter 35.
        Dim x As Double = Formulas.dblDINShaftAddModCoef(2, 35, 16)
        se.dblAddModCoef = x : si.dblAddModCoef = -x
        ' DIN 5480 puts the spline into metric by itself, so no Units is set here.
        Assert.Equal(ciUnits.Metric, se.Units)
        ' 16 x 2 = 32 mm.
        Assert.Equal(32, se.dblPitchDiameter, 6)
        Assert.Equal(34.6, se.dblMajorDiameterMax, 6)                              ' tip = 35 - 0.2 m
        Assert.Equal(31, si.dblMinorDiameterMin, 6)                                ' hub tip = 35 - 2 m
        Assert.Equal("DIN 5480-W35x2x30x16x8h", se.Designation)
        Assert.Equal("DIN 5480-N35x2x30x16x8H", si.Designation)
    End Sub

    <Fact>
    Public Sub SplineWarnings_LandInWarnings_AndExternalSplineSaves()
        Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
        se.Standard = SplineInherit.InternationalStandard.DIN_5480
        ' 25.4 / 2.2 diametral pitch is module 2.2, and reading dblModule writes the increment
        ' warning in slot 30.
        se.dblDiametralPitch = 25.4 / 2.2
        Dim m = se.dblModule
        Assert.Equal("The Module is not a standard increment.", se.strWarnings(30))
        si.Standard = SplineInherit.InternationalStandard.DIN_5482
        ' Reading Standard back is what writes the DIN 5482 note in slot 60.
        Dim st = si.Standard
        Assert.StartsWith("Internal and external spline profiles according to DIN 5482", si.strWarnings(60))
        ' A saved .gtx is SOAP; the external spline must serialize like the internal one.
        Dim ms As New MemoryStream
        Dim objSoap As New SoapFormatter
        objSoap.Serialize(ms, se)
        ' The stream is rewound so that Deserialize reads from its start.
        ms.Position = 0
        Dim back As SplineExternal = CType(objSoap.Deserialize(ms), SplineExternal)
        Assert.Equal(SplineInherit.InternationalStandard.DIN_5480, back.Standard)
        Assert.Equal(m, back.dblModule, 6)
    End Sub

    <Fact>
    Public Sub AnsiMetricSplineChart_OverOneHundredMicrons_ScalesTheHubBarLikeTheShaftBar()
        ' ResetValue lives on Form1, so the program's windows must be up.
        TestProgram.Start()
        Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
        For Each s As Object In {se, si}
            s.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
            s.Number_of_teeth = 40
            ' 25.4 / 10 diametral pitch is module 10.
            s.dblDiametralPitch = 25.4 / 10
        Next
        ' Module 10, 40 teeth: both total tolerances are about 133 um, so the chart scales by 100 / 133.
        Dim c As New ChartKC
        c.Components.Add(se) : c.Components.Add(si)
        Dim col As New Collection
        col.Add(c)
        ' ResetValue recomputes the chart from its two components.
        Global.GearTrax.My.MyProject.Forms.Form1.ResetValue(col)
        ' The bars end at -100 for Y3s and 100 for Y1h, so the hub bar is scaled with the shaft
        ' bar.
        Assert.Equal(-100.0, CDbl(c.Y3s), 6)
        Assert.Equal(100.0, CDbl(c.Y1h), 6)
    End Sub

    <Fact>
    Public Sub DinSplineAutoPin_InInches_IsTheMillimetrePinOver25_4()
        Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
        For Each s As Object In {se, si}
            s.Units = ciUnits.Inches
            s.MateGroup = 99                                                        ' locked: it keeps inches when it turns DIN
            s.Standard = SplineInherit.InternationalStandard.DIN_5480
            ' The pin is read while the spline is still in inches.
            Dim dblPinInches As Double = s.dblPinDiameter
            ' Clearing MateGroup lets the switch to metric convert the pin.
            s.MateGroup = 0
            s.Units = ciUnits.Metric
            Assert.True(s.dblPinDiameter > 0)
            ' The millimetre pin divided by 25.4 equals the inch pin.
            Assert.Equal(s.dblPinDiameter / 25.4, dblPinInches, 6)
        Next
    End Sub

    <Fact>
    Public Sub InchSpline_TurnedDin5480_FaceWidthConvertsToMillimetres()
        Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
        For Each s As Object In {se, si}
            s.Units = ciUnits.Inches
            s.dblFaceWidth = 2
            ' Unlike the test above, no MateGroup is set here, so turning to DIN 5480 switches the
            ' units to metric and converts the face width from 2 in to 50.8 mm.
            s.Standard = SplineInherit.InternationalStandard.DIN_5480
            Assert.Equal(ciUnits.Metric, s.Units)
            Assert.Equal(50.8, s.dblFaceWidth, 4)                                   ' 2 in
        Next
    End Sub

End Class
