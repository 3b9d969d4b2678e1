Imports System.Drawing

''' <summary>Sprocket, synchronous-belt pulley and V-belt pulley: values, rules and drawing.</summary>
Public Class SprocketBeltTests

    ''' <summary>
    ''' Builds the sprocket most tests here share, ANSI 40 chain with 20 teeth in inches; each call
    ''' makes a new instance, so changes never carry over between tests.
    ''' </summary>
    Private Shared Function NewSprocket() As Sprocket
        Dim s As New Sprocket("Sprocket01")
        s.Units = ciUnits.Inches
        s.Chain_Number = Sprocket.ChainNumber.ANSI_40__ISO_08A_Chain
        s.Number_of_Teeth = 20
        Return s
    End Function

    <Fact>
    Public Sub Sprocket_ANSI40_ToothForm_AndDraws()
        Dim s = NewSprocket()
        ' ANSI 40 gives a 0.5 in pitch and a 0.312 in roller, and the tooth-form values below come
        ' from these two and N = 20, so 180/N is 9 degrees, written as Math.PI / 20.
        Assert.Equal(0.5, s.dblChainPitch, 6)
        Assert.Equal(0.312, s.dblRollerDiameter, 6)
        ' Pitch diameter is P / sin(180 deg / N): 0.5 / sin 9 deg = 0.5 / 0.15643.
        Assert.Equal(0.5 / Math.Sin(Math.PI / 20), s.dblPitchDiameter, 6)          ' 3.1962
        Assert.Equal((0.312 * 1.005 + 0.003) / 2, s.dblSeatRadius, 6)              ' 0.15828
        Assert.Equal(0.8 * 0.312 * Math.Cos(38 * Math.PI / 180), s.M, 5)          ' 0.19669 (inRad)
        ' Outside diameter is P (0.6 + cot(180 deg / N)): 0.5 x (0.6 + 6.3138) = 3.4569.
        Assert.Equal(0.5 * (0.6 + 1 / Math.Tan(Math.PI / 20)), s.OD, 6)           ' 3.4569
        ' DrawnPixels counts the non-white pixels of a 600 by 600 bitmap drawn at one unit per
        ' inch, so over 1000 means the outline reached the bitmap at that scale.
        Assert.True(DrawnPixels(Sub(g, p, ap) s.DrawSprocket(g, s, ap, 999, p, 0, 0, 0, 1)) > 1000)
    End Sub

    <Fact>
    Public Sub Sprocket_DefaultsToOneStrand_AndStrandsAddTransversePitch()
        Dim s = NewSprocket()
        Assert.Equal(1, s.intNumberOfStrands)
        ' With one strand, the total width is just the single-strand width.
        Assert.Equal(s.dblSprocketWidth, s.dblSprocketWidthTotal, 6)
        s.Number_of_Strands = 3
        ' Each strand past the first adds one transverse pitch, 0.566 in for ANSI 40, so three
        ' strands add 2 x 0.566 = 1.132 in.
        Assert.Equal(2 * 0.566 + s.dblSprocketWidth, s.dblSprocketWidthTotal, 5)
    End Sub

    <Fact>
    Public Sub Sprocket_RejectsElevenStrands()
        Dim s = NewSprocket()
        s.Number_of_Strands = 11
        ' The count of eleven is refused, and the earlier count of one stays.
        Assert.Equal(1, s.intNumberOfStrands)
    End Sub

    <Fact>
    Public Sub Sprocket_HeavySeriesMultiStrandWarningLandsInWarnings()
        Dim s = NewSprocket()                                   ' ANSI 40 has no heavy series spacing
        s.Chain_Series = Sprocket.Series.Heavy_Series
        s.Number_of_Strands = 2
        Assert.Equal(2, s.Number_of_Strands)
        ' The count of 2 is still taken, and the refusal shows only as the message in slot 49 of
        ' strWarnings.
        Assert.Equal("Heavy duty series with multi-strand is not available with this chain number.", s.strWarnings(49))
        s.Chain_Number = Sprocket.ChainNumber.ANSI_60__ISO_12A_Chain
        ' This read is needed, because the assertion below expects slot 49 to be emptied once
        ' Number_of_Strands is read with ANSI 60.
        Dim n = s.Number_of_Strands
        Assert.Equal("", s.strWarnings(49))
    End Sub

    ''' <summary>A click on a drawn combo of the main window, then a click on strItem in the list it drops down.</summary>
    Private Shared Sub Pick(f As Form1, cbo As ComboBoxKC, strItem As String)
        ' The point 10 right and 5 down from the combo's corner lies inside the combo as drawn on
        ' PIX.
        Click(cbo.Left + 10, cbo.Top + 5)
        ' Setting SelectedIndex to the exact item's index makes the pick, and a test below checks
        ' that List1 is hidden afterwards.
        f.List1.SelectedIndex = f.List1.FindStringExact(strItem)
    End Sub

    <Fact>
    Public Sub PickingHeavySeriesInTheComboReachesTheSprocket()
        TestProgram.Start()
        Dim f As Form1 = Global.GearTrax.My.MyProject.Forms.Form1
        ' This is the program's shared default sprocket, so everything changed on it is put back
        ' in the Finally block for the tests that follow.
        Dim s As Sprocket = DefaultGTX.objSprocket01
        ' The combo is found by the property it edits, not by its place on the screen.
        Dim cbo As ComboBoxKC = Module1.colControlsSprocket.OfType(Of ComboBoxKC).First(Function(c) c.PropertyName = "Chain_Series")
        Dim intChain As Sprocket.ChainNumber = s.Chain_Number
        ' The Sprockets tab is chosen first so that the sprocket combos are the ones drawn on PIX.
        Pick(f, Module1.cboGearTraxTabs, "Sprockets")
        Try
            ' ANSI 60 with two strands is a case where the heavy series changes the total width,
            ' so the pick shows in the width.
            s.Chain_Number = Sprocket.ChainNumber.ANSI_60__ISO_12A_Chain
            s.Number_of_Strands = 2
            Pick(f, cbo, "Heavy_Series")
            Assert.Equal(Sprocket.Series.Heavy_Series, s.Chain_Series)
            Assert.Equal("Heavy_Series", cbo.Text)
            ' ANSI 60 heavy series: the second strand sits 1.028 in over instead of 0.897 in.
            Assert.Equal(1.028 * s.Inch + s.dblSprocketWidth, s.dblSprocketWidthTotal, 4)
            Assert.False(f.List1.Visible)
        Finally
            s.Chain_Series = Sprocket.Series.Standard_Series
            s.Number_of_Strands = 1
            s.Chain_Number = intChain
            ' Switching to the Spur_Helical tab undoes the Sprockets pick made above.
            Pick(f, Module1.cboGearTraxTabs, "Spur_Helical")
        End Try
    End Sub

    <Fact>
    Public Sub Sprocket_DIN_UsesIsoTipDiameter_AndDrawsStrands()
        Dim s = NewSprocket()
        s.Chain_Number = Sprocket.ChainNumber.DIN_08B_1_8187_1
        s.Number_of_Strands = 2
        ' DIN chain takes the ISO tip diameter dp + 1.25 P - d1, where d1 is the roller diameter.
        Assert.Equal(s.dblPitchDiameter + 1.25 * s.dblChainPitch - s.dblRollerDiameter, s.OD, 6)
        Assert.True(DrawnPixels(Sub(g, p, ap) s.DrawSprocket(g, s, ap, 999, p, 0, 0, 0, 1)) > 1000)
    End Sub

    <Fact>
    Public Sub Sprocket_UnitSwitchScalesHubProjection()
        Dim s = NewSprocket()
        s.dblHubProjectionSide(1) = 1.0
        s.Units = ciUnits.Metric
        ' One inch of hub projection becomes 25.4 mm when the units switch to metric.
        Assert.Equal(25.4, s.dblHubProjectionSide(1), 4)
    End Sub

    <Fact>
    Public Sub HubProjectionWithoutDiameter_WarnsInsteadOfThrowing()
        Dim s = NewSprocket()
        s.dblHubProjectionSide(1) = 0.5
        s.dblHubDiameterSide(1) = 0
        ' Reading the projection text runs the hub check; with a projection of 0.5 and a diameter
        ' of 0, it writes warning 25 instead of throwing.
        Dim txt = s.Hub_1st_Side_Projection
        Assert.Equal("These is a hub projection on side 1 but no diameter.", s.strWarnings(25))
    End Sub

    <Fact>
    Public Sub GearBelt_HTD5_PitchAndBlank_AndDraws()
        Dim b As New GearBelt("GearBelt01")
        b.Units = ciUnits.Inches
        b.Belt_Pitch = BeltPitch.HTD_5mm
        b.Number_of_Teeth = 20
        ' An HTD 5 mm belt takes 0.0626594 in of pitch diameter per tooth, so 20 teeth give
        ' 1.253188 in, and the blank is 0.045 in smaller at 1.208188 in.
        Assert.Equal(20 * 0.0626594, b.dblPitchDiameter, 6)
        Assert.Equal(20 * 0.0626594 - 0.045, b.dblBlankOD, 6)
        ' Reading Diameter_Pitch is what writes the note in slot 44 of strWarnings.
        Dim pd = b.Diameter_Pitch
        Assert.StartsWith("Starting with 2018 release", b.strWarnings(44))
        Assert.True(b.myDB(False, True).Length > 10)
        Assert.True(DrawnPixels(Sub(g, p, ap) GearBelt.DrawGearBelt(b, ap, g, p, 0, 0, 0, 1)) > 1000)
    End Sub

    <Fact>
    Public Sub GearBelt_UnitSwitchScalesHubProjectionPerSide()
        Dim b As New GearBelt("GearBelt01")
        b.Units = ciUnits.Inches
        b.dblHubProjectionSide(GearBelt.Percent.Gear_Side) = 1.0
        b.dblHubProjectionSide(GearBelt.Percent.Splined_Side) = 0.5
        b.Units = ciUnits.Metric
        ' Gear_Side and Splined_Side are slots 1 and 2, so 1 in and 0.5 in become 25.4 mm and 12.7
        ' mm.
        Assert.Equal(25.4, b.dblHubProjectionSide(1), 4)
        Assert.Equal(12.7, b.dblHubProjectionSide(2), 4)
    End Sub

    <Fact>
    Public Sub GearBelt_UnsetKeywayReadsBoreOnly()
        Dim b As New GearBelt("GearBelt01")
        Assert.Equal(HubBore.BoreKeyway.Bore_only, b.Keyway)
    End Sub

    <Fact>
    Public Sub VBeltPulley_ASection_GrooveAndOD_AndDraws()
        Dim v As New BeltPulley("Pulley01")
        v.Units = ciUnits.Inches
        v.Belt_Section = BeltPulley.BeltType.A_Pulley
        v.dblPitchDiameter = 5.0
        v.Number_Of_Grooves = 2
        ' An A section pulley at 5.0 in pitch diameter has a 34 degree groove that is 0.494 in
        ' wide.
        Assert.Equal(34.0, v.sGrooveAngle, 6)
        Assert.Equal(0.494, v.Wpulley, 6)
        ' The OD lies outside the pitch diameter by Xpulley on each side.
        Assert.Equal(5.0 + 2 * v.Xpulley, v.dblPulleyOD, 6)
        Assert.True(DrawnPixels(Sub(g, p, ap) BeltPulley.DrawPulley(v, ap, g, p, 0, 0, 0, 1)) > 1000)
    End Sub

    <Fact>
    Public Sub VBeltPulley_PolyVOdEntry_AndABComboBetween68And7()
        Dim v As New BeltPulley("Pulley01")
        v.Units = ciUnits.Inches
        v.Belt_Section = BeltPulley.BeltType.K_PolyV_Pulley
        ' A Poly-V OD lies inside the pitch diameter, so the OD entered is the OD shown.
        v.Pulley_OD = "2.961"
        Assert.Equal(2.961, v.dblPulleyOD, 6)
        ' The pitch diameter is then derived as the OD plus twice DIN7867_DepthStart.
        Assert.Equal(2.961 + 2 * v.DIN7867_DepthStart, v.dblPitchDiameter, 6)
        v.Belt_Section = BeltPulley.BeltType.AB_Combo_Pulley
        ' 6.9 in lies in the AB combo band between 6.8 and 7, where the groove is 0.625 in wide at
        ' 38 degrees.
        v.dblPitchDiameter = 6.9
        Assert.Equal(0.625, v.Wpulley, 6)
        Assert.Equal(38.0, v.sGrooveAngle, 6)
    End Sub

    <Fact>
    Public Sub ReselectingTheSameUnit_KeepsTheHubSizes()
        Dim b As New GearBelt("GearBelt01")
        b.Units = ciUnits.Inches
        b.dblHubProjectionSide(GearBelt.Percent.Gear_Side) = 1.0
        ' Setting the unit already in use must not scale the sizes again, so 1.0 stays 1.0 for
        ' both the belt pulley and the sprocket.
        b.Units = ciUnits.Inches
        Assert.Equal(1.0, b.dblHubProjectionSide(1), 6)
        Dim s = NewSprocket()
        s.dblHubProjectionSide(1) = 1.0
        s.Units = ciUnits.Inches
        Assert.Equal(1.0, s.dblHubProjectionSide(1), 6)
    End Sub

    <Fact>
    Public Sub ChainLengthOrPitchesSet_ReadBackTheSame()
        ' A 20 and a 40 tooth ANSI 40 sprocket on one chain: the length set is the length shown.
        Dim objSmall As New Sprocket("TestSprocketA") With {.Units = ciUnits.Inches, .Chain_Number = Sprocket.ChainNumber.ANSI_40__ISO_08A_Chain, .Number_of_Teeth = 20}
        Dim objBig As New Sprocket("TestSprocketB") With {.Units = ciUnits.Inches, .Chain_Number = Sprocket.ChainNumber.ANSI_40__ISO_08A_Chain, .Number_of_Teeth = 40}
        Dim apBig As New AssyPosition("apTestSprocketB") With {.strComponentName = "TestSprocketB"}
        Dim apSmall As New AssyPosition("apTestSprocketA") With {.strComponentName = "TestSprocketA", .Mate_Type = MateType.Belt_or_Chain}
        apSmall.strMate = apBig.strName          ' the constructor numbers the name
        ' InAssembly makes these positions the active assembly and adds both sprockets to colGears
        ' for the body only, then puts both back.
        InAssembly({apBig, apSmall}, {objSmall, objBig},
            Sub(objAssy)
                apSmall.dblChainLength = 40
                Assert.Equal(40, apSmall.dblChainLength, 6)
                ' Entering 50 even pitches makes dblChainLength read 50 as well, and the pitch
                ' text comes back with two decimals.
                apSmall.Even_Full_Pitches = "50"
                Assert.Equal("50.00", apSmall.Even_Full_Pitches)
                Assert.Equal(50, apSmall.dblChainLength, 6)
            End Sub)
    End Sub

End Class
