Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports GearTrax

''' <summary>
''' File jobs behind the File menu and the options screen (.gtx save and open, older assembly
''' names, legacy text files, recent files, options file), run behind the licence gate: the
''' routines the menu items call once their dialog has given a file name.
''' </summary>
Public Class FilesTests

    Private Shared ReadOnly tmp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gtx_files_tests")).FullName
    Private Shared ReadOnly frm As Form1 = Start()

    Private Shared Function Start() As Form1
        ' TEMPORARY until TestProgram.Start is in TestSetup.vb
        Dim strDocs As String = Path.Combine(Application.StartupPath, "Documents")
        If Not Directory.Exists(strDocs) Then
            Dim strSrc As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(Form1).Assembly.CodeBase).LocalPath), "Documents")
            For Each f As String In Directory.GetFiles(strSrc, "*", SearchOption.AllDirectories)
                Dim strTo As String = Path.Combine(strDocs, f.Substring(strSrc.Length + 1))
                Directory.CreateDirectory(Path.GetDirectoryName(strTo))
                File.Copy(f, strTo)
            Next
        End If
        Dim g As frmGearTrax = Global.GearTrax.My.MyProject.Forms.frmGearTrax
        If Not g.Visible Then
            AddHandler Application.ThreadException, Sub(o, e) Console.WriteLine(e.Exception.ToString())
            Using New GfxModal(Nothing)
                g.Show()
                Application.DoEvents()
            End Using
        End If
        Return Global.GearTrax.My.MyProject.Forms.Form1
    End Function

    ''' <summary>File▸Save on the current screen, as after a Save As to strFile.</summary>
    Private Shared Sub Save(a As AssemblyGTX, intTab As Short, strFile As String)
        DefaultGTX.tabGearTraxSelectedIndex = intTab
        Default1.objAssemblyGearTeq = a
        a.strFullAssyName = strFile
        GetType(Form1).GetField("iCurrentSaveType", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, intTab)
        Run("mnuFileSaveAssembly_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Calls one of Form1's private menu handlers or routines.</summary>
    Private Shared Sub Run(strSub As String, ParamArray args() As Object)
        GetType(Form1).GetMethod(strSub, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, args)
    End Sub

    <Fact>
    Public Sub SpurPair_SavedThenOpenedFromTheRecentList_ComesBackWithItsValues()
        Dim strFile As String = Path.Combine(tmp, "SpurPairFilesTest.gtx")
        File.Delete(strFile)
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 21
        DefaultGTX.objSpurGear2.intNumberOfTeeth = 37
        DefaultGTX.objSpurGear1.dblHelicalAngle = 15
        Using m As New GfxModal(strFile)
            Save(DefaultGTX.objSpurAssy, 0, strFile)
            Assert.Contains("nsassem/GearTrax/GearTrax-2024%2C%20Version%3D2024.32", File.ReadAllText(strFile))
            Assert.Equal(strFile, frm.mnuNewRecentFilesItem0.Text)
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
            DefaultGTX.objSpurGear2.intNumberOfTeeth = 28
            DefaultGTX.objSpurGear1.dblHelicalAngle = 0
            Run("mnuNewRecentFilesItem0_Click", Nothing, EventArgs.Empty)
            Assert.Empty(m.Texts)
        End Using
        Assert.Equal(21, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
        Assert.Equal(37, CInt(DefaultGTX.objSpurGear2.intNumberOfTeeth))
        Assert.Equal(15.0, DefaultGTX.objSpurGear1.dblHelicalAngle)
        Assert.Same(DefaultGTX.objSpurGear1, Default1.colGears(1))
        Assert.Equal("SpurPairFilesTestPinion", DefaultGTX.objSpurGear1.Name_Component)
        DefaultGTX.objSpurGear1.dblHelicalAngle = 0
    End Sub

    <Fact>
    Public Sub BevelPair_SavedAndOpened_ComesBackOnTheBevelScreen()
        Dim strFile As String = Path.Combine(tmp, "BevelPairFilesTest.gtx")
        File.Delete(strFile)
        DefaultGTX.objBevel01.intNumberOfTeeth = 17
        DefaultGTX.objBevel02.intNumberOfTeeth = 41
        Using m As New GfxModal(strFile)
            Save(DefaultGTX.objBevelAssy, 1, strFile)
            DefaultGTX.objBevel01.intNumberOfTeeth = 20
            Run("SwitchComponentScreen", CShort(0))
            frm.OpenAssembly(strFile)
            Assert.Empty(m.Texts)
        End Using
        Assert.Equal(1, CInt(DefaultGTX.tabGearTraxSelectedIndex))
        Assert.Equal(17, DefaultGTX.objBevel01.intNumberOfTeeth)
        Assert.Equal(41, DefaultGTX.objBevel02.intNumberOfTeeth)
        Assert.Same(DefaultGTX.objBevel01, Default1.colGears(3))
        Run("SwitchComponentScreen", CShort(0))
    End Sub

    <Fact>
    Public Sub FileOfAnOlderRelease_IsRewrittenToThisAssemblyAndOpens()
        Dim strFile As String = Path.Combine(tmp, "SpurPairSE2021.gtx")
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 19
        Using m As New GfxModal(strFile)
            Save(DefaultGTX.objSpurAssy, 0, strFile)
            File.WriteAllText(strFile, File.ReadAllText(strFile).Replace("nsassem/GearTrax/GearTrax-2024%2C%20Version%3D2024.32", "nsassem/GearTraxSE/GearTraxSE-2021%2C%20Version%3D2021.10"))
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
            frm.OpenAssembly(strFile)
            Assert.Empty(m.Texts)
        End Using
        Assert.Equal(19, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
        Assert.Contains("nsassem/GearTrax/GearTrax-2024%2C%20Version%3D2021.10", File.ReadAllText(strFile))
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
    End Sub

    <Fact>
    Public Sub MissingFile_IsReportedAndNothingOpens()
        Using m As New GfxModal(Nothing)
            frm.OpenAssembly(Path.Combine(tmp, "NoSuchFile.gtx"))
            Assert.Equal({"The GearTrax file could not be located."}, m.Texts.ToArray())
        End Using
    End Sub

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
        Dim strFile As String = Path.Combine(tmp, "Legacy" & strProduct.Replace("/", "") & ".gtx")
        File.WriteAllLines(strFile, rows)
        Return strFile
    End Function

    <Fact>
    Public Sub LegacySpurTextFile_OpensAsTheSpurPair()
        Using m As New GfxModal(Nothing, DialogResult.OK)
            frm.OpenAssembly(LegacyFile("Spur/Helical"))
            Assert.Equal({"A legacy GearTrax file was opened."}, m.Texts.ToArray())
        End Using
        Assert.Equal(22, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
        Assert.Equal(44, CInt(DefaultGTX.objSpurGear2.intNumberOfTeeth))
        Assert.Equal(Spur.ExternalInternalRack.Internal, DefaultGTX.objSpurGear2.External_Internal_Rack)
        Assert.Equal(0, CInt(DefaultGTX.tabGearTraxSelectedIndex))
        DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
        DefaultGTX.objSpurGear2.intNumberOfTeeth = 28
    End Sub

    <Fact>
    Public Sub LegacyTextFileOfAnotherKind_IsRefused()
        Dim intTeeth As Integer = DefaultGTX.objSpurGear1.intNumberOfTeeth
        Using m As New GfxModal(Nothing, DialogResult.OK, DialogResult.OK)
            frm.OpenAssembly(LegacyFile("Bevel"))
            Assert.Equal("Only spur gear files can be converted.", m.Texts(0))
            Assert.StartsWith("An error occurred opening the file.", m.Texts(1))
        End Using
        Assert.Equal(intTeeth, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
    End Sub

    <Fact>
    Public Sub Options_SavedAndLoadedAtTheNextStart_KeepTheirValues()
        Dim strFile As String = Default1.Path_Options() & "\" & frm.OptionsFileName()
        Dim bytOld() As Byte = If(File.Exists(strFile.Replace("\", "/")), File.ReadAllBytes(strFile.Replace("\", "/")), Nothing)
        Dim objOld As Options = Default1.objOptions
        Try
            Default1.objOptions = New Options
            Default1.objOptions.Decimal_Places = Options.enmDecimalPlaces.Plus_2
            Default1.objOptions.Style.Color_Component_1 = Color.Olive
            Default1.objOptions.AddRecentFile("/tmp/OptionsFilesTest.gtx")
            DefaultGTX.SaveOptionsGTX()
            Default1.objOptions = New Options
            frm.LoadOptionsGTX_1ST()
            frm.LoadOptionsGTX_2ND()
            Assert.Equal(Options.enmDecimalPlaces.Plus_2, Default1.objOptions.Decimal_Places)
            Assert.Equal("Plus_2", Module1.cboDecimalPlaces.Text)
            Assert.Equal(Color.Olive.ToArgb, DefaultGTX.objSpurGear1.Part_Color.ToArgb)
            Assert.Equal("/tmp/OptionsFilesTest.gtx", frm.mnuNewRecentFilesItem0.Text)
            Assert.Equal("Diametral Pitch", Default1.objOptions.Language.Diametral_Pitch)
        Finally
            If bytOld Is Nothing Then File.Delete(strFile.Replace("\", "/")) Else File.WriteAllBytes(strFile.Replace("\", "/"), bytOld)
            Default1.objOptions = objOld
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
            Default1.objOptions.Language = New LanguageGTX
            Run("OpenLanguage")
            Assert.Equal("DP (files test)", Default1.objOptions.Language.Diametral_Pitch)
            Assert.Contains(Module1.colControlsSpur.OfType(Of LabelKC), Function(l) l.PropertyName = "Diametral_Pitch" AndAlso l.Text = "DP (files test)")
        Finally
            File.WriteAllBytes(strFile, bytOld)
            Run("OpenLanguage")
        End Try
    End Sub

End Class
