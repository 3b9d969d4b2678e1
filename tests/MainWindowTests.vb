Imports System.Reflection
Imports System.Windows.Forms
Imports GearTrax

''' <summary>
''' The main window (Form1): clicks on the drawn controls, an edit through Text1 and the data sheet,
''' on the default spur pair behind the licence gate.
''' </summary>
Public Class MainWindowTests

    Private Shared ReadOnly f As Form1 = MainWindow()
    Private Shared ReadOnly tmp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gtx_form1_tests")).FullName

    Private Shared Function MainWindow() As Form1
        TestProgram.Start()
        Return Global.GearTrax.My.MyProject.Forms.Form1
    End Function

    ''' <summary>The spur screen with the default 18/28 pair, 10 diametral pitch, in inches.</summary>
    Private Shared Sub SpurScreen()
        DefaultGTX.tabGearTraxSelectedIndex = 0
        Default1.objAssemblyGearTeq = DefaultGTX.objSpurAssy
        Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Spur_Helical
        f.colActive = Module1.colControlsSpur
        For Each s As Spur In {DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2}
            s.Units = ciUnits.Inches
            s.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_20deg
            s.dblHelicalAngle = 0
            s.dblAddModCoef = 0
            s.dblDiametralPitch = 10
        Next
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
        DefaultGTX.objSpurGear2.intNumberOfTeeth = 28
    End Sub

    <Fact>
    Public Sub ClickOnTheOptionsTitleButtonReachesItsHandler()
        SpurScreen()
        ' Without a licence the gate keeps the drawn surface and the menus disabled; the clicks
        ' below are raised on PIX directly and reach the handlers behind it.
        Assert.False(f.PIX.Enabled)
        Assert.False(f.mnuFile.Enabled)
        Click(Module1.btnOptions.Left + 8, Module1.btnOptions.Top + 8)
        Assert.Same(Module1.btnOptions, Module1.objActiveControl)
        Assert.Equal(9S, DefaultGTX.tabGearTraxSelectedIndex)
        Assert.Same(Module1.colControlsOptions, f.colActive)
        Assert.False(KCTools.MouseIsDown)
        ' A second click goes back to the screen that was open before.
        Click(Module1.btnOptions.Left + 8, Module1.btnOptions.Top + 8)
        Assert.Equal(0S, DefaultGTX.tabGearTraxSelectedIndex)
        Assert.Same(Module1.colControlsSpur, f.colActive)
    End Sub

    <Fact>
    Public Sub ClickOnTheMenuComboShowsTheMenuStrip()
        SpurScreen()
        f.MenuStrip1.Visible = False
        Click(50, 10)
        Assert.Equal("Menu", CType(Module1.objActiveControl, ComboBoxKC).PropertyName)
        Assert.True(f.MenuStrip1.Visible)
    End Sub

    <Fact>
    Public Sub ClickOnASideButtonOpensItsPanelAndASecondClickClosesIt()
        SpurScreen()
        Click(Module1.btnCADspur.Left + 5, Module1.btnCADspur.Top + 10)
        Assert.True(f.IsExpanded)
        Assert.True(Module1.colExpandedCollection.Count > 0)
        Click(Module1.btnCADspur.Left + 5, Module1.btnCADspur.Top + 10)
        Assert.False(f.IsExpanded)
        Assert.Equal(0, Module1.colExpandedCollection.Count)
    End Sub

    <Fact>
    Public Sub EditingTheDiametralPitchThroughText1RecomputesThePair()
        SpurScreen()
        Dim tb As TextBoxKC = Module1.colControlsSpur.OfType(Of TextBoxKC).First(Function(t) t.PropertyName = "Pitch_Diametral")
        Click(tb.Left + 10, tb.Top + 5)
        Assert.Same(tb, Module1.objActiveControl)
        Assert.True(f.Text1.Visible)
        Raise(f.Text1, "OnGotFocus", EventArgs.Empty)
        f.Text1.Text = "8"
        Try
            Raise(f.Text1, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            ' 18 and 28 teeth at 8 diametral pitch: pitch diameters 2.25 and 3.5, centre distance 2.875.
            Assert.Equal(2.25, DefaultGTX.objSpurGear1.dblPitchDiameter, 9)
            Assert.Equal(3.5, DefaultGTX.objSpurGear2.dblPitchDiameter, 9)
            Assert.Equal(2.875, DefaultGTX.objAPSpurGear2.dblCenterDistanceActual, 6)
            Assert.False(f.Text1.Visible)
        Finally
            DefaultGTX.objSpurGear1.Pitch_Diametral = "10"
            Default1.RecalculateALL()
        End Try
    End Sub

    <Fact>
    Public Sub DataSheetCsvHoldsThePairsValues()
        SpurScreen()
        Default1.RecalculateALL()
        Dim strOld As String = DefaultGTX.objSpurAssy.strFullAssyName
        DefaultGTX.objSpurAssy.strFullAssyName = tmp.Replace("/", "\") & "\DataPair.gtx"
        Try
            f.CreateDataFile(DataFileType.CSV, DefaultGTX.objAPSpurGear2)
        Finally
            DefaultGTX.objSpurAssy.strFullAssyName = strOld
        End Try
        Dim rows() As String = File.ReadAllLines(Path.Combine(tmp, "DataPair.csv"))
        Assert.Equal("""TERM"",""SpurGear1"",""SpurGear2""", rows(0))
        Assert.Contains("""Number of teeth"",""18"",""28""", rows)
        Assert.Contains("""Diameter Pitch"",""" & DefaultGTX.objSpurGear1.Diameter_Pitch & """,""" & DefaultGTX.objSpurGear2.Diameter_Pitch & """", rows)
        Assert.StartsWith("1.8", DefaultGTX.objSpurGear1.Diameter_Pitch)
    End Sub

    <Fact>
    Public Sub WithLabelEditTickedAClickOnAnOptionsLabelRenamesIt()
        SpurScreen()
        Click(Module1.btnOptions.Left + 8, Module1.btnOptions.Top + 8)
        Click(Module1.chkEnableLabelEdit.Left + 4, Module1.chkEnableLabelEdit.Top + 4)
        Dim lbl As LabelKC = Module1.colControlsOptions.OfType(Of LabelKC).First(Function(l) l.PropertyName = "Language_Selector")
        Dim strOld As String = objOptions.Language.Language_Selector
        Try
            ' A click in the middle of the drawn text, not on the label's top-left pixel.
            Click(lbl.Left + 30, lbl.Top + 6)
            Assert.Same(lbl, Module1.objActiveControl)
            Assert.True(f.Text1.Visible)
            Raise(f.Text1, "OnGotFocus", EventArgs.Empty)
            f.Text1.Text = "Sprache"
            Raise(f.Text1, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            Assert.Equal("Sprache", objOptions.Language.Language_Selector)
            Assert.Equal("Sprache", lbl.Text)
        Finally
            objOptions.Language.Language_Selector = strOld
            f.ResetLabelTextALL()
            Click(Module1.chkEnableLabelEdit.Left + 4, Module1.chkEnableLabelEdit.Top + 4)
            Click(Module1.btnOptions.Left + 8, Module1.btnOptions.Top + 8)
        End Try
    End Sub

    <Fact>
    Public Sub ClickOnTheTetherButtonUntethersAndRetethersTheGraphicsWindowInTheSameSession()
        SpurScreen()
        Dim g As frmGearTrax = TestProgram.Start()
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 19
        Try
            ' The button is drawn only with PRO on but takes the click at its place; the paint that
            ' follows changes ShowInTaskbar, for which Mono makes the graphics window anew.
            For Each blnTethered As Boolean In {False, True}
                Using New GfxModal(Nothing)
                    Click(Module1.btnTether.Left + 4, Module1.btnTether.Top + 4)
                    g.picScreen.Refresh()
                    Application.DoEvents()
                End Using
                Assert.Equal(blnTethered, objOptions.Tether_Graphics_Form)
                Assert.Equal(Not blnTethered, g.ShowInTaskbar)
                ' A second start would have put back the 18 teeth and added the pair again.
                Assert.Equal(19, DefaultGTX.objSpurGear1.intNumberOfTeeth)
                Assert.Equal(2, DefaultGTX.objSpurAssy.colAssyPositions.Count)
            Next
            Assert.Equal(f.Top + f.Height, g.Top)
        Finally
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
        End Try
    End Sub

    <Fact>
    Public Sub BevelCreateInCadForOneMemberChecksOnlyThatMembersHubProjection()
        Dim b1 As Bevel = DefaultGTX.objBevel01, b2 As Bevel = DefaultGTX.objBevel02
        Dim dblOld() As Double = {b1.dblHubProjectionSide(1), b2.dblHubProjectionSide(1)}, strOld As String = Module1.cboBevelCreate.Text
        Dim press As Func(Of String, List(Of String)) =
            Function(strChoice)
                Module1.cboBevelCreate.Text = strChoice
                Using m As New GfxModal(Nothing)
                    GetType(Form1).GetMethod("ButtonImgKC_MouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Module1.btnBevelCreateInCAD})
                    Return m.Texts
                End Using
            End Function
        Try
            ' Only the gear's hub reaches past its back: the pinion alone may be made, and the reverse.
            b2.dblHubProjectionSide(1) = b2.dblCrowntoBack + 0.1
            Assert.DoesNotContain("The hub projection or mounting distance is invalid for the pinion.", press("Pinion only"))
            b2.dblHubProjectionSide(1) = 0
            b1.dblHubProjectionSide(1) = b1.dblCrowntoBack + 0.1
            Assert.DoesNotContain("The hub projection or mounting distance is invalid for the gear.", press("Gear only"))
            Assert.Contains("The hub projection or mounting distance is invalid for the pinion.", press("Pinion only"))
        Finally
            b1.dblHubProjectionSide(1) = dblOld(0)
            b2.dblHubProjectionSide(1) = dblOld(1)
            Module1.cboBevelCreate.Text = strOld
        End Try
    End Sub

    <Fact>
    Public Sub PlanetSideTabOpensThePanelAndItsSetUpGivesTheFiguresRatio()
        PlanetPanel(
            Sub(a As AssemblyGTX)
                Assert.Contains(Module1.nudSun, Module1.colExpandedCollection.Cast(Of Object))
                ' The figure chooser steps up on its right quarter and down on its left: 5, 6, 5.
                Dim pic As PictureIndexerKC = Module1.colExpandedCollection.OfType(Of PictureIndexerKC).First()
                Click(pic.Left + pic.Width - 10, pic.Top + 100)
                Assert.Equal("1:1.193", Module1.objPlanetarySetup.Ratio)
                Click(pic.Left + 10, pic.Top + 100)
                Click(Module1.radSun.Left + 5, Module1.radSun.Top + 5)
                Assert.True(Module1.objPlanetarySetup.blnSun)
                ' OK runs the set-up only with PRO on, which the licence gate keeps off: it is run here
                ' directly, as OK would.
                Module1.objPlanetarySetup.SetUpPlanetary()
                Assert.Equal(Options.PlanetMode.Figure_5, a.Mode_Planet)
                Assert.Equal(3, a.intPlanets)
                Assert.Equal({26, 31, 17, 74}, {DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2, DefaultGTX.objSpurGear3, DefaultGTX.objSpurGear4}.Select(Function(s) s.intNumberOfTeeth))
                ' Figure 5: 1 + ring * planet 1 / (planet 2 * sun).
                Assert.Equal(1 + 74 * 31 / (17 * 26), a.dblPlanetRatio, 9)
                Assert.Equal("1:6.190", Module1.objPlanetarySetup.Ratio)
                ' The graphics window fits the set, then a drive step turns the carrier: planet 1 goes
                ' round with it and the sun turns the ratio times as far (the ring is held); a second
                ' fit leaves the set in mesh.
                For Each b As ToolBarButtonsKC In {ToolBarButtonsKC.Zoom_to_Fit, ToolBarButtonsKC.Step_Forward, ToolBarButtonsKC.Zoom_to_Fit}
                    Tool(b)
                Next
                Dim sngCarrier As Single = DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle
                Assert.NotEqual(0.0F, sngCarrier)
                Assert.Equal(-sngCarrier, Math.Atan2(DefaultGTX.objAPSpurGear2.dblY, DefaultGTX.objAPSpurGear2.dblX), 4)
                Assert.Equal(-sngCarrier * a.dblPlanetRatio, DefaultGTX.objAPSpurGear1.sngMateCompensateAngle, 4)
                Click(Module1.radRing.Left + 5, Module1.radRing.Top + 5)
            End Sub)
    End Sub

    ''' <summary>
    ''' Every figure the chooser reaches: OK builds the members it names, its ratio is the panel's,
    ''' and a drive step holds the fixed member and turns the others at that ratio.
    ''' </summary>
    <Fact>
    Public Sub EachPlanetFigureBuildsItsMembersAndTurnsThemAtThePanelsRatio()
        PlanetPanel(
            Sub(a As AssemblyGTX)
                Dim p As PlanetarySetup = Module1.objPlanetarySetup
                For Each fig As Integer In {1, 2, 5, 6, 7, 8, 9, 10, 11, 12, 30}
                    ' Teeth by the panel's rules: sun + planet 1 + planet 2 = ring (Figures 5 to 8),
                    ' sun + 2 * planet 1 = ring (Figures 9 to 12).
                    p.intFigure = fig : p.sngSun = 24 : p.sngPlanet1 = 31 : p.sngPlanet2 = 17 : p.sngRing = If(fig >= 9 And fig <= 12, 86, 72)
                    p.SetUpPlanetary()
                    Assert.Equal(fig <> 2 And fig <> 30, a.apSun IsNot Nothing)
                    Assert.Equal(fig <> 1, a.apRing IsNot Nothing AndAlso a.apRing.objComponent.External_Internal_Rack = Spur.ExternalInternalRack.Internal)
                    Assert.Equal(fig >= 5 And fig <= 8, a.apPlanet_2 IsNot Nothing)
                    Dim r As Double = a.dblPlanetRatio
                    Assert.Equal(p.Ratio, If(fig = 30, Format(r, "0.000") & ":1", "1:" & Format(r, "0.000")))
                    ' Turns, counter-clockwise: the carrier (where planet 1 stands), the sun, the ring
                    ' (drawn turned back by its angle) and planet 1.
                    Dim Turns = Function() New Double() {Math.Atan2(a.apPlanet_1.dblY, a.apPlanet_1.dblX), If(a.apSun Is Nothing, 0, a.apSun.sngMateCompensateAngle), If(a.apRing Is Nothing, 0, -a.apRing.sngMateCompensateAngle), a.apPlanet_1.sngMateCompensateAngle}
                    Dim before() As Double = Turns()
                    Tool(ToolBarButtonsKC.Step_Forward)
                    Dim d() As Double = Turns().Zip(before, Function(x, y) x - y).ToArray()
                    d(0) = Math.IEEERemainder(d(0), 2 * Math.PI)
                    Assert.NotEqual(0, d(0), 3)
                    Dim blnSunFixed As Boolean = a.apSun IsNot Nothing AndAlso a.apSun.GearType = Spur.GearType.Sun_Fixed
                    Assert.Equal(0, If(blnSunFixed, d(1), d(2)), 5)
                    Select Case fig
                        Case 1, 2 : Assert.Equal(r * d(0), d(3), 4)
                        Case 30 : Assert.Equal(-r * d(3), d(0), 4)
                        Case Else : Assert.Equal(r * d(0), If(blnSunFixed, d(2), d(1)), 4)
                    End Select
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Ring Plus is what the ring has over sun and planets: the sun or planet solved from it has it
    ''' taken off, in every handler, and the ratio of a set whose member has no part yet reads 0.
    ''' </summary>
    <Fact>
    Public Sub RingPlusComesOffTheSolvedMemberAndARatioWithoutItsPartReadsZero()
        PlanetPanel(
            Sub(a As AssemblyGTX)
                Dim p As PlanetarySetup = Module1.objPlanetarySetup
                Try
                    Click(Module1.radSun.Left + 5, Module1.radSun.Top + 5)
                    p.intFigure = 5 : p.sngSun = 26 : p.sngPlanet1 = 31 : p.sngPlanet2 = 17 : p.sngRing = 74 : p.sngRingPlus = 2
                    p.RingPlus_ValueChanged()
                    Assert.Equal(74 - 2 - 31 - 17, p.sngSun)
                    p.Planet1_ValueChanged()
                    Assert.Equal(74 - 2 - 31 - 17, p.sngSun)
                    p.intFigure = 9 : p.sngRing = 86
                    p.RingPlus_ValueChanged()
                    Assert.Equal(86 - 2 - 2 * 31, p.sngSun)
                    Click(Module1.radPlanet1.Left + 5, Module1.radPlanet1.Top + 5)
                    p.sngPlanet1 = 0
                    p.RingPlus_ValueChanged()
                    Assert.Equal(31, p.sngPlanet1)
                Finally
                    p.sngRingPlus = 0
                    Click(Module1.radRing.Left + 5, Module1.radRing.Top + 5)
                End Try
                For Each fig As Integer In {1, 5}
                    p.intFigure = fig : p.sngSun = 26 : p.sngPlanet1 = 31 : p.sngPlanet2 = 17 : p.sngRing = 74
                    p.SetUpPlanetary()
                    ' Planet 1 is the second member in both figures.
                    DefaultGTX.objAPSpurGear2.strComponentName = ""
                    Try
                        Assert.Equal(Format(0, "0.0000") & ":1", a.Gear_Ratio)
                    Finally
                        DefaultGTX.objAPSpurGear2.strComponentName = DefaultGTX.objSpurGear2.Name_Component
                    End Try
                Next
            End Sub)
    End Sub

    Private Shared Sub Tool(b As ToolBarButtonsKC)
        GetType(frmGearTrax).GetMethod("ToolBarAction", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(TestProgram.Start(), New Object() {b})
    End Sub

    ''' <summary>Runs body with the Planet panel open, then closes it and puts the spur pair back.</summary>
    Private Shared Sub PlanetPanel(body As Action(Of AssemblyGTX))
        SpurScreen()
        Dim a As AssemblyGTX = DefaultGTX.objSpurAssy
        Dim aps() As Object = a.colAssyPositions.Cast(Of Object).ToArray(), gears() As Object = Default1.colGears.Cast(Of Object).ToArray()
        Dim types() As Spur.GearType = {DefaultGTX.objSpurGear1.Gear_Type, DefaultGTX.objSpurGear2.Gear_Type, DefaultGTX.objAPSpurGear1.GearType, DefaultGTX.objAPSpurGear2.GearType}
        Click(Module1.btnPlanetSpur.Left + 5, Module1.btnPlanetSpur.Top + 10)
        Try
            Assert.True(f.IsExpanded)
            body(a)
        Finally
            DefaultGTX.objAPSpurGear2.sngMateAngle = 0
            Click(Module1.btnPlanetSpur.Left + 5, Module1.btnPlanetSpur.Top + 10)
            a.Spur_Gear_Mode = SpurGearMode.External_Set
            a.colAssyPositions.Clear()
            Default1.colGears.Clear()
            For Each o As Object In aps : a.colAssyPositions.Add(o) : Next
            For Each o As Object In gears : Default1.colGears.Add(o) : Next
            DefaultGTX.objSpurGear1.Gear_Type = types(0) : DefaultGTX.objSpurGear2.Gear_Type = types(1)
            DefaultGTX.objAPSpurGear1.GearType = types(2) : DefaultGTX.objAPSpurGear2.GearType = types(3)
            DefaultGTX.objAPSpurGear1.blnBelongsToPlanetSet = False : DefaultGTX.objAPSpurGear2.blnBelongsToPlanetSet = False
        End Try
        Assert.False(f.IsExpanded)
    End Sub

    <Fact>
    Public Sub PlanetPanelsCancelClosesItAndSetsUpNothing()
        SpurScreen()
        Click(Module1.btnPlanetSpur.Left + 5, Module1.btnPlanetSpur.Top + 10)
        Dim btn As ButtonTxtKC = Module1.colExpandedCollection.OfType(Of ButtonTxtKC).First(Function(b) b.PropertyName = "btnCancel")
        Click(btn.Left + 5, btn.Top + 5)
        Assert.False(f.IsExpanded)
        Assert.Equal(Options.PlanetMode.None, DefaultGTX.objSpurAssy.Mode_Planet)
        Assert.Equal({18, 28}, {DefaultGTX.objSpurGear1.intNumberOfTeeth, DefaultGTX.objSpurGear2.intNumberOfTeeth})
    End Sub

End Class
