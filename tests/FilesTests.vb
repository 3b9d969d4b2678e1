Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports GearTrax

''' <summary>
''' File jobs behind the File menu and the options screen (.gtx save and open, older assembly
''' names, legacy text files, recent files, options and language files), run behind the licence
''' gate: the routines the menu items call once their dialog has given a file name.
''' </summary>
Public Class FilesTests

    ''' <summary>
    ''' Created on first use and reused by every test in this class and across runs, which is why
    ''' tests delete their own file before saving into it.
    ''' </summary>
    Private Shared ReadOnly tmp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gtx_files_tests")).FullName
    Private Shared ReadOnly frm As Form1

    ''' <summary>
    ''' TestProgram.Start runs before the default Form1 instance is fetched, so every test in the
    ''' class drives that one form.
    ''' </summary>
    Shared Sub New()
        TestProgram.Start()
        frm = Global.GearTrax.My.MyProject.Forms.Form1
    End Sub

    ''' <summary>File▸Save on screen intTab, as after a Save As to strFile (the routine behind the menu item).</summary>
    Private Shared Sub Save(a As AssemblyGTX, intTab As Short, strFile As String)
        ' The steps follow the menu path: switch to the screen first, then set the name a Save As
        ' would have given, then the private save-type field, and last call the save routine with
        ' a null sender.
        Run("SwitchComponentScreen", intTab)
        a.strFullAssyName = strFile
        ' Reflection on a private field: if it is renamed, GetField returns Nothing and this line
        ' throws a NullReferenceException instead of saving.
        GetType(Form1).GetField("iCurrentSaveType", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, intTab)
        Run("subFileSaveAssembly", Nothing, EventArgs.Empty, intTab)
    End Sub

    ''' <summary>Calls one of Form1's private routines.</summary>
    Private Shared Sub Run(strSub As String, ParamArray args() As Object)
        ' Only non-public instance routines are found. Arguments are not narrowed, so a Short
        ' parameter needs a Short argument (hence the CShort calls). An exception thrown inside
        ' the routine arrives wrapped in a TargetInvocationException.
        GetType(Form1).GetMethod(strSub, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, args)
    End Sub

    ''' <summary>
    ''' Keeps a copy of a set and of the recent-file list; Dispose opens the copy back as the program
    ''' does (same objects' values, names and drawing) and returns to the spur screen.
    ''' </summary>
    Private Class KeptSet
        Implements IDisposable
        ''' <summary>
        ''' A fixed file name, so only one KeptSet can be alive at a time; a nested one would
        ''' overwrite the first copy.
        ''' </summary>
        Private ReadOnly strFile As String = Path.Combine(tmp, "Kept.gtx")
        Private ReadOnly strName As String
        ''' <summary>
        ''' Taken when the KeptSet is built, before the test saves anything. The ?. keeps Nothing
        ''' when there is no list, and Clone gives a separate array, so later additions to the live
        ''' list do not reach this copy.
        ''' </summary>
        Private ReadOnly arrRecent As Array = Default1.objOptions.strRecentFiles?.Clone()

        ''' <summary>
        ''' The name is kept apart because opening the copy goes through Kept.gtx, and the name is
        ''' put back afterwards in Dispose.
        ''' </summary>
        Public Sub New(a As AssemblyGTX)
            strName = a.strFullAssyName
            Using fs As New FileStream(strFile, FileMode.Create)
                ' The whole object graph of the assembly is written as SOAP. FileMode.Create
                ' truncates any copy left by an earlier test.
                Call New Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.File)).Serialize(fs, a)
            End Using
        End Sub

        ''' <summary>
        ''' Each test puts GfxModal before KeptSet in its Using line, so this runs before GfxModal
        ''' is disposed, and any message raised by the restoring open still meets it.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            frm.OpenAssembly(strFile)
            Default1.objAssemblyGearTeq.strFullAssyName = strName
            ' Put back last, after the open, so the entries added by the test's saves and opens
            ' are dropped.
            Default1.objOptions.strRecentFiles = arrRecent
            Run("SwitchComponentScreen", CShort(0))
        End Sub
    End Class

    <Fact>
    Public Sub SpurPair_SavedThenOpenedFromTheRecentList_ComesBackWithItsValues()
        Dim strFile As String = Path.Combine(tmp, "SpurPairFilesTest.gtx")
        ' File.Delete does nothing if the file is absent; the save below must write a fresh file.
        File.Delete(strFile)
        Using m As New GfxModal(strFile), kept As New KeptSet(DefaultGTX.objSpurAssy)
            ' Values set before the save and overwritten before the open, so the assertions can
            ' only pass if the open reads them back from the file.
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 21
            DefaultGTX.objSpurGear2.intNumberOfTeeth = 37
            DefaultGTX.objSpurGear1.dblHelicalAngle = 15
            Save(DefaultGTX.objSpurAssy, 0, strFile)
            ' The SOAP text names the assembly of each serialized type in a URL-encoded namespace.
            ' This check pins the assembly name and version that a save writes.
            Assert.Contains("nsassem/GearTrax/GearTrax-2024%2C%20Version%3D2024.32", File.ReadAllText(strFile))
            ' Saving puts the file at the head of the recent-file menu, which the open below uses.
            Assert.Equal(strFile, frm.mnuNewRecentFilesItem0.Text)
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
            DefaultGTX.objSpurGear2.intNumberOfTeeth = 28
            DefaultGTX.objSpurGear1.dblHelicalAngle = 0
            frm.OpenAssembly(frm.mnuNewRecentFilesItem0.Text) ' what the recent-file item does
            Assert.Empty(m.Texts)
            Assert.Equal(21, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
            Assert.Equal(37, CInt(DefaultGTX.objSpurGear2.intNumberOfTeeth))
            Assert.Equal(15.0, DefaultGTX.objSpurGear1.dblHelicalAngle)
            ' The open fills the existing gear objects rather than replacing them, so the
            ' collection entry at 1 is still the very pinion object.
            Assert.Same(DefaultGTX.objSpurGear1, Default1.colGears(1))
            ' The pinion is named from the file's base name: SpurPairFilesTest followed by Pinion.
            Assert.Equal("SpurPairFilesTestPinion", DefaultGTX.objSpurGear1.Name_Component)
        End Using
    End Sub

    <Fact>
    Public Sub BevelPair_SavedAndOpened_ComesBackOnTheBevelScreen()
        Dim strFile As String = Path.Combine(tmp, "BevelPairFilesTest.gtx")
        File.Delete(strFile)
        Using m As New GfxModal(strFile), kept As New KeptSet(DefaultGTX.objBevelAssy)
            DefaultGTX.objBevel01.intNumberOfTeeth = 17
            DefaultGTX.objBevel02.intNumberOfTeeth = 41
            ' Screen 1 is the bevel screen; the open below must bring the program back to it.
            Save(DefaultGTX.objBevelAssy, 1, strFile)
            DefaultGTX.objBevel01.intNumberOfTeeth = 20
            ' The program is left on the spur screen, so the tab index checked later can only be 1
            ' if opening the file switched screens itself.
            Run("SwitchComponentScreen", CShort(0))
            frm.OpenAssembly(strFile)
            Assert.Empty(m.Texts)
            Assert.Equal(1, CInt(DefaultGTX.tabGearTraxSelectedIndex))
            Assert.Equal(17, DefaultGTX.objBevel01.intNumberOfTeeth)
            Assert.Equal(41, DefaultGTX.objBevel02.intNumberOfTeeth)
            ' The bevel pinion is the object held in colGears at 3.
            Assert.Same(DefaultGTX.objBevel01, Default1.colGears(3))
        End Using
    End Sub

    <Fact>
    Public Sub SpurPart_OpenedBySolidWorksPart_KeepsEachToleranceCode()
        Dim strPart As String = Path.Combine(tmp, "LinkSpurFilesTest.SLDPRT")
        ' GfxModal is given no file; the CAD part is written straight to strPart.
        Using m As New GfxModal(Nothing), kept As New KeptSet(DefaultGTX.objSpurAssy)
            Dim g1 As Spur = DefaultGTX.objSpurGear1, g2 As Spur = DefaultGTX.objSpurGear2
            For Each g As Spur In {g1, g2}
                ' Both gears are set to DIN 867, so the DIN quality, allowance and tolerance
                ' series are written along with the AGMA and thickness codes.
                g.Gear_Standard = Spur.Standards.DIN_867
            Next
            g1.AGMA_Class = Spur.AGMA.AGMA_Q8 : g1.Code_Tooth_Thickness = Spur.ToothThicknessCode.B
            g1.Gear_Tooth_Quality = Spur.DIN.DIN_6 : g1.Series_Allowance = Spur.DINAllowanceSeries.cd : g1.Series_Tolerance = "25"
            g2.AGMA_Class = Spur.AGMA.AGMA_Q10 : g2.Code_Tooth_Thickness = Spur.ToothThicknessCode.C
            g2.Gear_Tooth_Quality = Spur.DIN.DIN_7 : g2.Series_Allowance = Spur.DINAllowanceSeries.b : g2.Series_Tolerance = "26"
            ' The derived values are brought up to date before the part is written.
            RecalculateALL()
            ' Any CAD document of that file name still open, for example from an earlier run, is
            ' closed before the part is written again.
            CadRoutines.CloseCadDoc(CadRoutines.GetCAD(), Path.GetFileName(strPart))
            ' The part is built from the wheel alone, yet the assertions below expect both gears'
            ' codes back from it.
            Assert.True(CadRoutines.CreatePartInCad(g2, DefaultGTX.objAPSpurGear2, strPart, 0))
            ' Every code is reset to none, A or "none", so each expected value must come from the
            ' part.
            g1.AGMA_Class = Spur.AGMA.none : g1.Code_Tooth_Thickness = Spur.ToothThicknessCode.A
            g1.Gear_Tooth_Quality = Spur.DIN.none : g1.Series_Allowance = Spur.DINAllowanceSeries.none : g1.Series_Tolerance = "none"
            g2.AGMA_Class = Spur.AGMA.none : g2.Code_Tooth_Thickness = Spur.ToothThicknessCode.A
            g2.Gear_Tooth_Quality = Spur.DIN.none : g2.Series_Allowance = Spur.DINAllowanceSeries.none : g2.Series_Tolerance = "none"
            CadRoutines.LinkGTX() ' File > Open by SOLIDWORKS part
            Assert.Empty(m.Texts)
            ' Arrays are compared element by element: the pinion first, then the wheel.
            Assert.Equal({Spur.AGMA.AGMA_Q8, Spur.AGMA.AGMA_Q10}, {g1.AGMA_Class, g2.AGMA_Class})
            Assert.Equal({Spur.ToothThicknessCode.B, Spur.ToothThicknessCode.C}, {g1.Code_Tooth_Thickness, g2.Code_Tooth_Thickness})
            Assert.Equal({Spur.DIN.DIN_6, Spur.DIN.DIN_7}, {g1.Gear_Tooth_Quality, g2.Gear_Tooth_Quality})
            Assert.Equal({Spur.DINAllowanceSeries.cd, Spur.DINAllowanceSeries.b}, {g1.Series_Allowance, g2.Series_Allowance})
            Assert.Equal({"25", "26"}, {g1.Series_Tolerance, g2.Series_Tolerance})
        End Using
    End Sub

    <Fact>
    Public Sub JisSplineParts_OpenedBySolidWorksPart_KeepTheirToleranceAndFitClasses()
        Dim strPart As String = Path.Combine(tmp, "LinkSplineFilesTest.SLDPRT")
        Using m As New GfxModal(Nothing), kept As New KeptSet(DefaultGTX.objSplineAssy)
            Dim si As SplineInternal = DefaultGTX.objSplineINT, se As SplineExternal = DefaultGTX.objSplineEXT
            ' The spline set is made the current assembly before either part is written or linked.
            Default1.objAssemblyGearTeq = DefaultGTX.objSplineAssy
            si.Standard = SplineInherit.InternationalStandard.JIS_B_1603 : se.Standard = SplineInherit.InternationalStandard.JIS_B_1603
            ' S is typed Object so that Tolerance_Class_JIS can be set through late binding on
            ' either spline type. Each pass writes one part and reads it back.
            For Each S As Object In New Object() {si, se}
                S.Tolerance_Class_JIS = 5
                If S Is se Then se.Spline_Fit_Class_JIS = SplineExternal.enmSplineFitClassJIS.H_f
                RecalculateALL()
                CadRoutines.CloseCadDoc(CadRoutines.GetCAD(), Path.GetFileName(strPart))
                Assert.True(CadRoutines.CreatePartInCad(S, If(S Is si, DefaultGTX.objAPSplineINT, DefaultGTX.objAPSplineEXT), strPart, 0))
                ' On both passes the fit class is also set to H_h. On the internal pass it stays
                ' H_h; on the external pass H_f is written first, so the H_f checked after the
                ' loop must come from the external part's link.
                S.Tolerance_Class_JIS = 7 : se.Spline_Fit_Class_JIS = SplineExternal.enmSplineFitClassJIS.H_h
                CadRoutines.LinkGTX() ' File > Open by SOLIDWORKS part
                Assert.Empty(m.Texts)
                Assert.Equal(5, CInt(S.Tolerance_Class_JIS))
            Next
            Assert.Equal(SplineExternal.enmSplineFitClassJIS.H_f, se.Spline_Fit_Class_JIS)
        End Using
    End Sub

    <Fact>
    Public Sub ExternalSplineParts_OpenedBySolidWorksPart_KeepTheirDinDeviationAndAnsiNoClass()
        ' The same part path as the JIS test; the close below frees it first.
        Dim strPart As String = Path.Combine(tmp, "LinkSplineFilesTest.SLDPRT")
        Using m As New GfxModal(Nothing), kept As New KeptSet(DefaultGTX.objSplineAssy)
            Dim se As SplineExternal = DefaultGTX.objSplineEXT
            Default1.objAssemblyGearTeq = DefaultGTX.objSplineAssy
            se.Standard = SplineInherit.InternationalStandard.DIN_5480 : DefaultGTX.objSplineINT.Standard = SplineInherit.InternationalStandard.DIN_5480
            ' Deviation f is written to the part and then overwritten with h, so the link must
            ' return f.
            se.Deviation = SplineExternal.enmTolerance_Position.f
            RecalculateALL()
            CadRoutines.CloseCadDoc(CadRoutines.GetCAD(), Path.GetFileName(strPart))
            Assert.True(CadRoutines.CreatePartInCad(se, DefaultGTX.objAPSplineEXT, strPart, 0))
            se.Deviation = SplineExternal.enmTolerance_Position.h
            CadRoutines.LinkGTX() ' File > Open by SOLIDWORKS part
            Assert.Empty(m.Texts)
            Assert.Equal(SplineExternal.enmTolerance_Position.f, se.Deviation)
            ' An ANSI external spline with no class keeps No_Class.
            se.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 : DefaultGTX.objSplineINT.Standard = se.Standard
            se.Tolerance_Class = SplineExternal.enumTolerance_Class.No_Class
            RecalculateALL()
            CadRoutines.CloseCadDoc(CadRoutines.GetCAD(), Path.GetFileName(strPart))
            Assert.True(CadRoutines.CreatePartInCad(se, DefaultGTX.objAPSplineEXT, strPart, 0))
            ' Class_5 is set after writing, so only the link can restore No_Class.
            se.Tolerance_Class = SplineExternal.enumTolerance_Class.Class_5
            CadRoutines.LinkGTX()
            Assert.Empty(m.Texts)
            Assert.Equal(SplineExternal.enumTolerance_Class.No_Class, se.Tolerance_Class)
        End Using
    End Sub

    <Fact>
    Public Sub LegacyBevelPart_OpenedBySolidWorksPart_KeepsBothFaceWidths()
        Using m As New GfxModal(Nothing), kept As New KeptSet(DefaultGTX.objBevelAssy)
            Dim swApp As Object = CadRoutines.GetCAD()
            ' A new blank part document in the running CAD program; the link below reads the
            ' custom properties put on it.
            Dim part As Object = swApp.NewDocument(swApp.GetDocumentTemplate(1, "", 0, 0, 0), 0, 0, 0)
            ' The spur units are judged first from "GearFaceWidth": kept as they are.
            Dim props As New Dictionary(Of String, String) From {
                {"GearTrax Build", "7.0"}, {"ProductType", "Bevel Gears"}, {"GearType", "Gear Active"},
                {"GearFaceWidth", If(DefaultGTX.objSpurGear1.Units = ciUnits.Inches, "1in", "25mm")},
                {"Pitch Diameter", "4.000in"}, {"Pinion Number of Teeth", "20"}, {"Gear Number of Teeth", "40"},
                {"Diametral Pitch", "10"}, {"Web", "0.2in"}, {"BevelFaceWidth", "0.5in"}, {"mgBevelFaceWidth", "0.4in"},
                {"CrowntoBack", "0.6in"}, {"mgCrowntoBack", "0.7in"}, {"Back Lash", "0.002in"}, {"mgBackLash", "0.002in"},
                {"MountingDistancePinion", "3.25in"}, {"MountingDistanceGear", "2.125in"},
                {"Pitch Angle Sum", "90deg"}, {"Pressure Angle", "20deg"}, {"Spiral", "No"}}
            ' Each entry becomes a custom property of the part, in the shape an older build wrote.
            For Each p As KeyValuePair(Of String, String) In props
                part.CustomInfo(p.Key) = p.Value
            Next
            ' Reads the property set into the bevel pair, as the legacy menu item does.
            CadRoutines.LinkLegacyGTX(False) ' File > Open legacy by SOLIDWORKS part
            Assert.Empty(m.Texts)
            ' The mg-prefixed values (0.4 face width, 0.7 crown-to-back) go to objBevel01; the
            ' plain ones (0.5 and 0.6) go to objBevel02. Each is compared to 6 decimal places.
            Assert.Equal(0.4, DefaultGTX.objBevel01.dblFaceWidth, 6)
            Assert.Equal(0.5, DefaultGTX.objBevel02.dblFaceWidth, 6)
            Assert.Equal(0.7, DefaultGTX.objBevel01.dblCrowntoBack, 6)
            Assert.Equal(0.6, DefaultGTX.objBevel02.dblCrowntoBack, 6)
        End Using
    End Sub

    <Fact>
    Public Sub FileOfAnOlderRelease_IsRewrittenToThisAssemblyAndOpens()
        Dim strFile As String = Path.Combine(tmp, "SpurPairSE2021.gtx")
        Using m As New GfxModal(strFile), kept As New KeptSet(DefaultGTX.objSpurAssy)
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 19
            Save(DefaultGTX.objSpurAssy, 0, strFile)
            ' The saved text is made to name another, older assembly, as a file from that release
            ' would.
            File.WriteAllText(strFile, File.ReadAllText(strFile).Replace("nsassem/GearTrax/GearTrax-2024%2C%20Version%3D2024.32", "nsassem/GearTraxSE/GearTraxSE-2021%2C%20Version%3D2021.10"))
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
            frm.OpenAssembly(strFile)
            Assert.Empty(m.Texts)
            Assert.Equal(19, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
            ' Opening rewrites the file itself: the assembly name becomes this program's, while
            ' the version digits from the older file stay as they were.
            Assert.Contains("nsassem/GearTrax/GearTrax-2024%2C%20Version%3D2021.10", File.ReadAllText(strFile))
        End Using
    End Sub

    <Fact>
    Public Sub MissingFile_IsReportedAndNothingOpens()
        ' There is no KeptSet: nothing opens, so there is nothing to restore.
        Using m As New GfxModal(Nothing)
            frm.OpenAssembly(Path.Combine(tmp, "NoSuchFile.gtx"))
            ' Exactly one message, with this text, and no other.
            Assert.Equal({"The GearTrax file could not be located."}, m.Texts.ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Builds a 60-row text file of two quoted fields per row. Filler rows read like "Line5", 0,
    ''' and only the rows below carry values: 2 the product, 3 the type, 16 and 17 the internal flag
    ''' and diameter, 21 and 22 the tooth counts.
    ''' </summary>
    Private Shared Function LegacyFile(strProduct As String) As String
        Dim rows(59) As String
        For i As Integer = 0 To 59
            rows(i) = """Line" & i & """, 0"
        Next
        rows(2) = """ProductType"", """ & strProduct & """"
        rows(3) = """Type"", ""Pinion"""
        rows(16) = """Internal"", ""Yes"""
        rows(17) = """InternalOD"", ""0in"""
        rows(21) = """Gear Number of Teeth"", 44"
        rows(22) = """Pinion Number of Teeth"", 22"
        ' The slash is removed so it can sit in a file name: "Spur/Helical" gives
        ' LegacySpurHelical.gtx.
        Dim strFile As String = Path.Combine(tmp, "Legacy" & strProduct.Replace("/", "") & ".gtx")
        File.WriteAllLines(strFile, rows)
        Return strFile
    End Function

    <Fact>
    Public Sub LegacySpurTextFile_OpensAsTheSpurPair()
        ' One OK answer, for the notice that a legacy file was opened.
        Using m As New GfxModal(Nothing, DialogResult.OK), kept As New KeptSet(DefaultGTX.objSpurAssy)
            frm.OpenAssembly(LegacyFile("Spur/Helical"))
            Assert.Equal({"A legacy GearTrax file was opened."}, m.Texts.ToArray())
            ' Pinion 22 and wheel 44 come from the rows for pinion and gear teeth; Internal "Yes"
            ' turns the wheel into an internal gear.
            Assert.Equal(22, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
            Assert.Equal(44, CInt(DefaultGTX.objSpurGear2.intNumberOfTeeth))
            Assert.Equal(Spur.ExternalInternalRack.Internal, DefaultGTX.objSpurGear2.External_Internal_Rack)
            Assert.Equal(0, CInt(DefaultGTX.tabGearTraxSelectedIndex))
        End Using
    End Sub

    <Fact>
    Public Sub LegacyTextFileOfAnotherKind_IsRefused()
        ' Kept before the refused open and compared after the Using block; no KeptSet is needed
        ' because nothing should change.
        Dim intTeeth As Integer = DefaultGTX.objSpurGear1.intNumberOfTeeth
        Using m As New GfxModal(Nothing, DialogResult.OK, DialogResult.OK)
            frm.OpenAssembly(LegacyFile("Bevel"))
            Assert.Equal("Only spur gear files can be converted.", m.Texts(0))
            ' StartsWith, because the second message carries more text after this opening.
            Assert.StartsWith("An error occurred opening the file.", m.Texts(1))
        End Using
        Assert.Equal(intTeeth, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
    End Sub

    <Fact>
    Public Sub ColorStyle_SavedAndLoaded_ComesBackWithItsColoursAndFonts()
        Dim strFile As String = Path.Combine(tmp, "FilesTest.gtxcsf")
        File.Delete(strFile)
        Dim objOld As Style = Default1.objOptions.Style
        Try
            Default1.objOptions.Style.Color_Component_1 = Color.Olive
            ' Kept to check that the font returns along with the colour.
            Dim strFont As String = Default1.objOptions.Style.FontLabel.Name
            Using m As New GfxModal(strFile)
                Run("SaveColorStyle")
                ' A different style with a red first colour, so the load must bring Olive back.
                Default1.objOptions.Style = New Style With {.Color_Component_1 = Color.Red}
                Run("LoadColorStyle")
                Assert.Empty(m.Texts)
            End Using
            ' Compared by ToArgb because Color equality also compares how the colour was made, not
            ' only its value.
            Assert.Equal(Color.Olive.ToArgb, Default1.objOptions.Style.Color_Component_1.ToArgb)
            Assert.Equal(strFont, Default1.objOptions.Style.FontLabel.Name)
        Finally
            Default1.objOptions.Style = objOld
        End Try
    End Sub

    ''' <summary>A type that none of the program's files holds; Made tells that a file built one.</summary>
    <Serializable>
    Public Class Outsider
        ''' <summary>
        ''' Shared flag set by the OnDeserialized callback, which runs only when a formatter
        ''' actually builds an Outsider.
        ''' </summary>
        Public Shared Made As Boolean
        <Runtime.Serialization.OnDeserialized>
        Private Sub Built(c As Runtime.Serialization.StreamingContext)
            Made = True
        End Sub
    End Class

    <Fact>
    Public Sub ProjectColorStyleAndLanguageFiles_NamingATypeOutsideTheProgram_AreRefused()
        ' The current language file under the options folder's Languages folder, with its
        ' backslashes turned to forward slashes.
        Dim strLanguage As String = (Default1.Path_Options() & "\Languages\Language" & Default1.objOptions.CurrentLanguage.ToString & ".gtxlng").Replace("\", "/")
        ' The real language file's bytes, overwritten below and put back in Finally.
        Dim bytOld() As Byte = File.ReadAllBytes(strLanguage)
        Dim objOld As Style = Default1.objOptions.Style
        Dim strCsf As String = Path.Combine(tmp, "Outsider.gtxcsf"), strGtx As String = Path.Combine(tmp, "Outsider.gtx")
        ' The same serialized Outsider is written as a project file, a colour-style file and the
        ' live language file.
        For Each strFile As String In {strGtx, strCsf, strLanguage}
            Using fs As New FileStream(strFile, FileMode.Create)
                Call New Runtime.Serialization.Formatters.Soap.SoapFormatter().Serialize(fs, New Outsider)
            End Using
        Next
        Try
            ' GfxModal is given the colour-style file and three OK answers.
            Using m As New GfxModal(strCsf, DialogResult.OK, DialogResult.OK, DialogResult.OK)
                ' Cleared before the first load, so each check covers every load up to that point.
                Outsider.Made = False
                frm.OpenAssembly(strGtx)
                Assert.False(Outsider.Made)
                Run("LoadColorStyle")
                Assert.False(Outsider.Made)
                Run("OpenLanguage")
                Assert.False(Outsider.Made)
            End Using
            ' The refused load left the style object exactly as it was.
            Assert.Same(objOld, Default1.objOptions.Style)
        Finally
            File.WriteAllBytes(strLanguage, bytOld)
            ' Reopened after the bytes are restored, so the program's labels come from the real
            ' file again.
            Run("OpenLanguage")
            Default1.objOptions.Style = objOld
        End Try
    End Sub

    <Fact>
    Public Sub Options_SavedAndLoadedAtTheNextStart_KeepTheirValues()
        Dim strFile As String = Default1.Path_Options() & "\" & frm.OptionsFileName()
        ' Nothing when there is no options file yet; in that case Finally deletes the file this
        ' test writes.
        Dim bytOld() As Byte = If(File.Exists(strFile.Replace("\", "/")), File.ReadAllBytes(strFile.Replace("\", "/")), Nothing)
        Dim objOld As Options = Default1.objOptions
        Try
            ' A fresh Options object, so only the values set below differ from the defaults.
            Default1.objOptions = New Options
            Default1.objOptions.Decimal_Places = Options.enmDecimalPlaces.Plus_2
            Default1.objOptions.Style.Color_Component_1 = Color.Olive
            Default1.objOptions.AddRecentFile("/tmp/OptionsFilesTest.gtx")
            DefaultGTX.SaveOptionsGTX()
            ' Replaced again before loading, so every value asserted must come from the saved
            ' file.
            Default1.objOptions = New Options
            ' The first stage loads the file; the second applies it to the screen, which the combo
            ' box, part colour and recent-file menu checks rely on.
            frm.LoadOptionsGTX_1ST()
            frm.LoadOptionsGTX_2ND()
            Assert.Equal(Options.enmDecimalPlaces.Plus_2, Default1.objOptions.Decimal_Places)
            Assert.Equal("Plus_2", Module1.cboDecimalPlaces.Text)
            Assert.Equal(Color.Olive.ToArgb, DefaultGTX.objSpurGear1.Part_Color.ToArgb)
            Assert.Equal("/tmp/OptionsFilesTest.gtx", frm.mnuNewRecentFilesItem0.Text)
            ' The default English label is back after the load.
            Assert.Equal("Diametral Pitch", Default1.objOptions.Language.Diametral_Pitch)
        Finally
            If bytOld Is Nothing Then File.Delete(strFile.Replace("\", "/")) Else File.WriteAllBytes(strFile.Replace("\", "/"), bytOld)
            Default1.objOptions = objOld
            ' Reapplies the old options to the screen.
            frm.LoadOptionsGTX_2ND()
        End Try
    End Sub

    <Fact>
    Public Sub EditedLabel_SavedWithTheLanguage_IsReadBackAtTheNextStart()
        Dim strFile As String = (Default1.Path_Options() & "\Languages\LanguageENG.gtxlng").Replace("\", "/")
        Dim bytOld() As Byte = File.ReadAllBytes(strFile)
        Try
            Default1.objOptions.Language.Diametral_Pitch = "DP (files test)"
            Run("SaveLanguage")
            ' A blank language object, so the label can only return from the saved file.
            Default1.objOptions.Language = New LanguageGTX
            Run("OpenLanguage")
            Assert.Equal("DP (files test)", Default1.objOptions.Language.Diametral_Pitch)
            ' The open also relabels the spur screen: the LabelKC tied to Diametral_Pitch shows
            ' the edited text.
            Assert.Contains(Module1.colControlsSpur.OfType(Of LabelKC), Function(l) l.PropertyName = "Diametral_Pitch" AndAlso l.Text = "DP (files test)")
        Finally
            ' The language file's original bytes go back even if an assertion failed, then are
            ' reopened.
            File.WriteAllBytes(strFile, bytOld)
            Run("OpenLanguage")
        End Try
    End Sub

End Class
