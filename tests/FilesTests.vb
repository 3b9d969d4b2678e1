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
        GetType(Form1).GetMethod("mnuFileSaveAssembly_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SpurPair_SavedAndOpened_ComesBackWithItsValuesAndIsOfferedInTheRecentList()
        Dim strFile As String = Path.Combine(tmp, "SpurPairFilesTest.gtx")
        File.Delete(strFile)
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 21
        DefaultGTX.objSpurGear2.intNumberOfTeeth = 37
        DefaultGTX.objSpurGear1.dblHelicalAngle = 15
        Using m As New GfxModal(Nothing)
            Save(DefaultGTX.objSpurAssy, 0, strFile)
            Assert.Empty(m.Texts)
        End Using
        Assert.Contains("nsassem/GearTrax/GearTrax-2024%2C%20Version%3D2024.32", File.ReadAllText(strFile))
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
        DefaultGTX.objSpurGear2.intNumberOfTeeth = 28
        DefaultGTX.objSpurGear1.dblHelicalAngle = 0
        Using m As New GfxModal(Nothing)
            frm.OpenAssembly(strFile)
            Assert.Empty(m.Texts)
        End Using
        Assert.Equal(21, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
        Assert.Equal(37, CInt(DefaultGTX.objSpurGear2.intNumberOfTeeth))
        Assert.Equal(15.0, DefaultGTX.objSpurGear2.dblHelicalAngle)
        Assert.Same(DefaultGTX.objSpurGear1, Default1.colGears(1))
        Assert.Equal(0, CInt(DefaultGTX.tabGearTraxSelectedIndex))
        Assert.Equal(strFile, frm.mnuNewRecentFilesItem0.Text)
    End Sub

End Class
