Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports GearTrax

''' <summary>
''' Create in CAD through the SOLIDWORKS stand-in of stubs/ and the Edit CAD Models
''' dialog, behind the licence gate: the routines CreateModelsGTX.CreateAll runs after
''' its OK_to_Run check.
''' </summary>
Public Class CadTests

    ''' <summary>
    ''' The folder path keeps Windows separators and a trailing backslash, so file names are
    ''' appended with plain concatenation. Those strings go unchanged to the CAD routines and show
    ''' up that way in the saved listings. Any call to the file system passes them through LocalFile
    ''' first.
    ''' </summary>
    Private Shared ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "gtx_cad_tests") & "\"

    ''' <summary>The program as it starts (data window, default sets), behind the licence gate.</summary>
    Shared Sub New()
        ' The folder is created with the platform's separator before the program starts. Without
        ' LocalFile, a system using "/" would create a single directory whose name contains
        ' backslashes, and later reads would miss it.
        Directory.CreateDirectory(LocalFile(strDir))
        ' The shared constructor runs once, before the first test of the class. So the program,
        ' its default gear sets and the CAD session are in place for every test.
        TestProgram.Start()
    End Sub

    Private Shared Function LocalFile(strFile As String) As String
        ' Every backslash becomes the platform separator. On Windows nothing changes. Elsewhere
        ' "/tmp/gtx_cad_tests\X.SLDPRT" becomes "/tmp/gtx_cad_tests/X.SLDPRT".
        Return strFile.Replace("\", Path.DirectorySeparatorChar)
    End Function

    ''' <summary>A key typed into a box of the dialog, through the box's KeyPress event.</summary>
    Private Shared Sub Type(f As Form, strBox As String, strText As String)
        ' Find searches nested containers too and takes the first match. A misspelt box name
        ' throws when the empty result is indexed, so the test fails at this point.
        Dim t As Control = f.Controls.Find(strBox, True)(0)
        ' The text is set before the key arrives, so the box's KeyPress handler reads the new
        ' entry, just as it would after the user typed it.
        t.Text = strText
        ' OnKeyPress is protected, so it is reached through reflection. Sending Enter fires the
        ' box's KeyPress handlers. In the tests below, this is the step after which the dependent
        ' boxes, such as the module, show recomputed values.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, New Object() {New KeyPressEventArgs(ChrW(Keys.Enter))})
    End Sub

    Private Shared Function Box(f As Form, strBox As String) As String
        ' Returns the box text exactly as displayed, formatting and any unit suffix included.
        ' Callers either compare it as a string or read its leading number with Val.
        Return f.Controls.Find(strBox, True)(0).Text
    End Function

    ''' <summary>Makes the part in CAD and opens the Edit CAD Models dialog on it.</summary>
    Private Shared Function EditDialog(objAssy As AssemblyGTX, S As Object, ap As AssyPosition) As frmCadEditModelsGTX
        ' The assembly is made current and recalculated before the part is built, so the part is
        ' drawn from values consistent with its assembly.
        Default1.objAssemblyGearTeq = objAssy
        RecalculateALL()
        ' SOLIDWORKS opens a file once: the part an earlier test made under this name is closed first.
        CadRoutines.CloseCadDoc(CadRoutines.GetCAD(), "EditTest.SLDPRT")
        Assert.True(CadRoutines.CreatePartInCad(S, ap, strDir & "EditTest.SLDPRT", 0))
        ' The dialog is shown modeless once the part exists. It loads from the CAD document, which
        ' is why the tests below can change a property on the active document and open a new
        ' dialog to see the effect. The caller must Close it.
        Dim f As New frmCadEditModelsGTX
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub SpurPair_CreatedInCad_ListsTheToothSketchThePatternAndTheMates()
        Dim g1 As Spur = DefaultGTX.objSpurGear1, g2 As Spur = DefaultGTX.objSpurGear2
        Dim ap2 As AssyPosition = DefaultGTX.objAPSpurGear2
        Dim strAssy As String = "SpurPairCadTest"
        ' Every CAD call sits inside GfxModal, which gathers the text of any message box into
        ' m.Texts. The final Assert.Empty requires that no message was raised along the way.
        Using m As New GfxModal(Nothing)
            Default1.objAssemblyGearTeq = DefaultGTX.objSpurAssy
            RecalculateALL()
            Assert.True(CadRoutines.CreatePartInCad(g1, DefaultGTX.objAPSpurGear1, strDir & g1.strName & ".SLDPRT", 0))
            Assert.True(CadRoutines.CreatePartInCad(g2, ap2, strDir & g2.strName & ".SLDPRT", 0))
            Dim swApp As Object = CadRoutines.GetCAD()
            Dim objAssy As Object = CadRoutines.StartNewAssembly(swApp, "IN")
            ' The assembly is saved before any component is added. The component references passed
            ' to the mates below take the form name-1@ followed by this assembly name.
            CadRoutines.SaveCadAssembly(objAssy, strDir & strAssy)
            ' Assembly positions are in the gear's own units. Each one is multiplied by this
            ' factor before it reaches CAD.
            Dim mUnits As Double = CadRoutines.GetCadScaling(g1)
            ' The pinion goes in at the origin with no rotation. The gear goes in at its
            ' AssyPosition, scaled, and turned by its mate compensation angle.
            CadRoutines.AddComponentToAssembly(swApp, objAssy, strDir & g1.strName & ".SLDPRT", g1.strName, 0, 0, 0, 0, "Z"c)
            CadRoutines.AddComponentToAssembly(swApp, objAssy, strDir & g2.strName & ".SLDPRT", g2.strName, ap2.dblX * mUnits, ap2.dblY * mUnits, ap2.dblZ * mUnits, ap2.sngMateCompensateAngle, "Z"c)
            ' The gear is unfixed so the mates added next are free to position and turn it.
            CadRoutines.UnfixPartCad(objAssy, g2.strName & "-1@" & strAssy)
            ' Both tooth counts are passed, gear first, together with the scaled offsets. The gear
            ' mate and the centre-distance mate checked below come from this call.
            CadRoutines.AddCadGearMates(objAssy, g2.intNumberOfTeeth, g1.intNumberOfTeeth, ap2.dblX * mUnits, ap2.dblY * mUnits, 0, ap2.sngMateCompensateAngle, g2.strName, 1, g1.strName, 1, "", strAssy)
            Assert.True(CadRoutines.SaveCadAssembly(objAssy, strDir & strAssy))
            Assert.Empty(m.Texts)
        End Using

        ' The gear: its tooth sketch (involute spline and root arc), cut and patterned once per tooth.
        Dim strPart As String = File.ReadAllText(LocalFile(strDir & g2.strName & ".SLDPRT"))
        Assert.Contains("configuration GearTrax (Created by GearTrax)", strPart)
        ' 28 is the tooth count of the default second spur gear. The same count appears as the
        ' pattern instances below.
        Assert.Contains("  property Number of Teeth = 28", strPart)
        ' The pattern uses LF line breaks. It requires the spline and the arc to follow the sketch
        ' line directly, in that order.
        Assert.Matches("feature SketchToothSpurGear2 \[ProfileFeature\] on Front Plane\n    spline Spline1 .*\n    arc Arc1 ", strPart)
        Assert.Contains("feature PatternSpurGear2 [CirPattern] on ToothExtrudeCutSpurGear2, Axis1 28 instances", strPart)
        ' The pair: the gear's axis at the centre distance from the pinion's, and a gear mate.
        Dim strAssembly As String = File.ReadAllText(LocalFile(strDir & strAssy & ".SLDASM"))
        ' The component path is recorded as it was given, including the backslash-separated
        ' folder.
        Assert.Contains("component SpurGear1-1 = " & strDir & "SpurGear1.SLDPRT", strAssembly)
        ' The capture takes everything up to the next comma. If there is no match, Groups(1).Value
        ' is empty, Val gives 0, and the next assertion fails.
        Dim strDistance As String = Regex.Match(strAssembly, "\[MateDistance\] on Axis1@SpurGear2-1, Right Plane align 0, distance ([^,]+)").Groups(1).Value
        ' The centre distance is the sum of the pitch radii, in inches, multiplied by 0.0254
        ' because CAD stores lengths in metres.
        Assert.Equal((g1.dblPitchDiameter + g2.dblPitchDiameter) / 2 * 0.0254, Val(strDistance), 6)
        Assert.Contains("[MateCoincident] on Front Plane@SpurGear2-1, Front Plane@SpurGear1-1", strAssembly)
        Assert.Contains("[MateGear] on Axis1@SpurGear2-1, Axis1@SpurGear1-1", strAssembly)
    End Sub

    <Fact>
    Public Sub SpurGear_CreatedWithCAMWorksChosen_ListsItsToothPattern()
        ' CAD_Version is a program-wide option, so it is saved first and restored in the Finally
        ' below. A failing build must not leave CAMWorks chosen for the other tests.
        Dim enmWas As Options.SWVersion = Default1.objOptions.CAD_Version
        ' An old output file is removed so the final check reads this run's output. File.Delete
        ' does not throw when the file is absent.
        File.Delete(LocalFile(strDir & "CAMWorks.SLDPRT"))
        Using m As New GfxModal(Nothing)
            Default1.objAssemblyGearTeq = DefaultGTX.objSpurAssy
            RecalculateALL()
            Default1.objOptions.CAD_Version = Options.SWVersion.CAMWorks
            Try
                Assert.True(CadRoutines.CreatePartInCad(DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear2, strDir & "CAMWorks.SLDPRT", 0))
            Finally
                Default1.objOptions.CAD_Version = enmWas
            End Try
            Assert.Empty(m.Texts)
        End Using
        ' Choosing CAMWorks still produces the same circular pattern of 28 instances as the
        ' default choice does.
        Assert.Contains("feature PatternSpurGear2 [CirPattern] on ToothExtrudeCutSpurGear2, Axis1 28 instances", File.ReadAllText(LocalFile(strDir & "CAMWorks.SLDPRT")))
    End Sub

    <Fact>
    Public Sub EditSpur_NewPitchRecomputesTheModuleAndUpdateAllRewritesTheModel()
        Using New GfxModal(Nothing)
            Dim f As frmCadEditModelsGTX = EditDialog(DefaultGTX.objSpurAssy, DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear2)
            Type(f, "txtSpurDPnRevised", "12")
            ' Module is 25.4 / diametral pitch, so 25.4 / 12 = 2.116667 mm. The box rounds it,
            ' hence the tolerance of five places.
            Assert.Equal(25.4 / 12, Val(Box(f, "txtSpurModuleNormalRevised")), 5)      ' shown to the decimal places of the options
            ' Update All writes the revised values into the open part. The checks after the dialog
            ' closes read them from the active document.
            CType(f.Controls.Find("btnUpdateAll", True)(0), Button).PerformClick()
            f.Close()
        End Using
        ' 28 teeth at 12 diametral pitch: a 2.3333 in pitch circle.
        Dim swModel As Object = CadRoutines.GetCAD().ActiveDoc
        ' SystemValue is in metres: 28 / 12 = 2.33333 in, times 0.0254, gives 0.0592667 m.
        Assert.Equal(28 / 12 * 0.0254, swModel.Parameter("PitchDiameter@AuxiliarySketchSpurGear2").SystemValue, 9)
        Dim strValue As String = "", strResolved As String = ""
        ' Get2 fills its two string arguments by reference with the stored value and the resolved
        ' value. Only the stored value is checked.
        swModel.ConfigurationManager.ActiveConfiguration.CustomPropertyManager.Get2("Diametral Pitch", strValue, strResolved)
        Assert.Equal(12, Val(strValue))
    End Sub

    <Fact>
    Public Sub EditBevel_NewPitchRecomputesTheModule_AndANonNumberIsRejected()
        Using New GfxModal(Nothing)
            Dim f As frmCadEditModelsGTX = EditDialog(DefaultGTX.objBevelAssy, DefaultGTX.objBevel01, DefaultGTX.objAPBevel01)
            Type(f, "txtBevelDiametralPitchRevised", "8")
            ' 25.4 / 8 = 3.175, shown with five decimals.
            Assert.Equal("3.17500", Box(f, "txtBevelModuleRevised"))
            ' A non-numeric entry is refused. The pitch box shows the last accepted pitch again,
            ' at four decimals, and the module is left as it was.
            Type(f, "txtBevelDiametralPitchRevised", "abc")
            Assert.Equal("8.0000", Box(f, "txtBevelDiametralPitchRevised"))
            Assert.Equal("3.17500", Box(f, "txtBevelModuleRevised"))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EditBevel_PartStoredInMillimetres_IsShownInMillimetres()
        Using New GfxModal(Nothing)
            Dim f As frmCadEditModelsGTX = EditDialog(DefaultGTX.objBevelAssy, DefaultGTX.objBevel01, DefaultGTX.objAPBevel01)
            ' Val reads the leading number and ignores any unit suffix after it.
            Dim dblFace As Double = Val(Box(f, "txtBevelFaceWidth"))
            f.Close()
            ' Only the part's Units property changes, not its geometry. A new dialog then converts
            ' the same face width for display: inches times 25.4 gives millimetres.
            CadRoutines.GetCAD().ActiveDoc.ConfigurationManager.ActiveConfiguration.CustomPropertyManager.Set("Units", "mm")
            f = New frmCadEditModelsGTX
            f.Show()
            Assert.EndsWith("mm", Box(f, "txtBevelFaceWidth"))
            Assert.Equal(dblFace * 25.4, Val(Box(f, "txtBevelFaceWidth")), 2)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EditExternalSpline_UpdateAllRewritesTheBlankRadius()
        Using New GfxModal(Nothing)
            Dim f As frmCadEditModelsGTX = EditDialog(DefaultGTX.objSplineAssy, DefaultGTX.objSplineEXT, DefaultGTX.objAPSplineEXT)
            Type(f, "txtSplineEXTDiametralPitchRevised", "8")
            CType(f.Controls.Find("btnUpdateAll", True)(0), Button).PerformClick()
            f.Close()
        End Using
        ' 16 teeth at 8 diametral pitch: a major diameter of about 17 / 8 in.
        Assert.Equal(17 / 8 / 2 * 0.0254, CadRoutines.GetCAD().ActiveDoc.Parameter("OutsideRadius@SketchRevolveSplineEXT").SystemValue, 4)
    End Sub

    <Fact>
    Public Sub EditInternalSpline_NewPitchRecomputesTheModule()
        Using New GfxModal(Nothing)
            Dim f As frmCadEditModelsGTX = EditDialog(DefaultGTX.objSplineAssy, DefaultGTX.objSplineINT, DefaultGTX.objAPSplineINT)
            Type(f, "txtSplineINTDiametralPitchRevised", "12")
            ' 25.4 / 12 = 2.116667, displayed as "2.11667".
            Assert.Equal("2.11667", Box(f, "txtSplineINTModuleRevised"))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EditInternalSpline_PartWithNoStandardStored_StillLoads()
        Using New GfxModal(Nothing)
            Dim f As frmCadEditModelsGTX = EditDialog(DefaultGTX.objSplineAssy, DefaultGTX.objSplineINT, DefaultGTX.objAPSplineINT)
            ' The module shown while the part still has its Standard property is kept, to compare
            ' against after the property is blanked.
            Dim strModule As String = Box(f, "txtSplineINTModuleRevised")
            f.Close()
            ' The part's Standard property left empty: the dialog opens on the part all the same.
            CadRoutines.GetCAD().ActiveDoc.ConfigurationManager.ActiveConfiguration.CustomPropertyManager.Set("Standard", "")
            f = New frmCadEditModelsGTX
            f.Show()
            ' An identical module shows that the dialog loaded the part's values even with an
            ' empty Standard.
            Assert.Equal(strModule, Box(f, "txtSplineINTModuleRevised"))
            f.Close()
        End Using
    End Sub

End Class
