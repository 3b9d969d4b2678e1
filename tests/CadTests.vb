Imports System.Reflection
Imports System.Windows.Forms
Imports GearTrax

''' <summary>
''' Create in CAD (the SOLIDWORKS stand-in of stubs/) and the Edit CAD Models dialog, run behind
''' the licence gate: the routines CreateModelsGTX.CreateAll calls after its OK_to_Run check.
''' </summary>
Public Class CadTests

    Private Shared ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "gtx_cad_tests") & "\"

    ''' <summary>
    ''' Starts the program as frmGearTrax.Main does (data window, default sets); the registration
    ''' dialog that opens without a licence is closed unanswered, so the licence gate stays closed.
    ''' </summary>
    Shared Sub New()
        Directory.CreateDirectory(strDir.Replace("\", Path.DirectorySeparatorChar))
        Using New GfxModal(Nothing)
            Global.GearTrax.My.MyProject.Forms.frmGearTrax.Show()
            Application.DoEvents()
        End Using
        If DefaultGTX.objSpurAssy.colAssyPositions.Count = 0 Then DefaultGTX.CreateAssemblies()
    End Sub

    Private Shared Function Listing(strFile As String) As String
        Return File.ReadAllText(strFile.Replace("\", Path.DirectorySeparatorChar))
    End Function

    <Fact>
    Public Sub SpurPair_CreatedInCad_ListsTheToothSketchThePatternAndTheMates()
        Dim g1 As Spur = DefaultGTX.objSpurGear1, g2 As Spur = DefaultGTX.objSpurGear2
        Dim ap2 As AssyPosition = DefaultGTX.objAPSpurGear2
        Dim strAssy As String = "SpurPairCadTest"
        Using m As New GfxModal(Nothing)
            Default1.objAssemblyGearTeq = DefaultGTX.objSpurAssy
            RecalculateALL()
            Assert.True(CadRoutines.CreatePartInCad(g1, DefaultGTX.objAPSpurGear1, strDir & g1.strName & ".SLDPRT", 0))
            Assert.True(CadRoutines.CreatePartInCad(g2, ap2, strDir & g2.strName & ".SLDPRT", 0))
            Dim swApp As Object = CadRoutines.GetCAD()
            Dim objAssy As Object = CadRoutines.StartNewAssembly(swApp, "IN")
            CadRoutines.SaveCadAssembly(objAssy, strDir & strAssy)
            Dim mUnits As Double = CadRoutines.GetCadScaling(g1)
            CadRoutines.AddComponentToAssembly(swApp, objAssy, strDir & g1.strName & ".SLDPRT", g1.strName, 0, 0, 0, 0, "Z"c)
            CadRoutines.AddComponentToAssembly(swApp, objAssy, strDir & g2.strName & ".SLDPRT", g2.strName, ap2.dblX * mUnits, ap2.dblY * mUnits, ap2.dblZ * mUnits, ap2.sngMateCompensateAngle, "Z"c)
            CadRoutines.UnfixPartCad(objAssy, g2.strName & "-1@" & strAssy)
            CadRoutines.AddCadGearMates(objAssy, g2.intNumberOfTeeth, g1.intNumberOfTeeth, ap2.dblX * mUnits, ap2.dblY * mUnits, 0, ap2.sngMateCompensateAngle, g2.strName, 1, g1.strName, 1, "", strAssy)
            Assert.True(CadRoutines.SaveCadAssembly(objAssy, strDir & strAssy))
            Assert.Empty(m.Texts)
        End Using

        Dim strPart As String = Listing(strDir & g2.strName & ".SLDPRT")
        Assert.Contains("configuration GearTrax", strPart)
        Assert.Contains("    spline ", strPart)
        Assert.Contains("dimension D2@Pattern" & g2.strName & " = " & g2.intTeethToPattern, strPart)
        Dim strAssembly As String = Listing(strDir & strAssy & ".SLDASM")
        Assert.Contains("component " & g1.strName & "-1", strAssembly)
        Assert.Contains("component " & g2.strName & "-1", strAssembly)
        Assert.Contains("[MateGear] on Axis1@" & g2.strName & "-1, Axis1@" & g1.strName & "-1", strAssembly)
    End Sub

End Class
