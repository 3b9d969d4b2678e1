Imports System.Reflection
Imports System.Windows.Forms
Imports GearTrax

''' <summary>
''' Graphics window (toolbar views, zoom, animation) and exports (X-Y file, DXF, legacy spur
''' conversion) on the default gear sets, behind the licence gate.
''' </summary>
Public Class GraphicsExportTests

    Private Shared ReadOnly gfx As frmGearTrax = StartProgram()
    Private Shared ReadOnly tmp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gtx_gfx_tests")).FullName

    ''' <summary>
    ''' Starts the program as frmGearTrax.Main does: both windows open, the default sets are built
    ''' and drawn, and the registration dialog that opens without a licence is closed unanswered, so
    ''' the gate stays shut. Sets that another test built before are taken out, so the start builds
    ''' each one once. Under the test host StartupPath has no Documents folder, so Form1_Load stops
    ''' at the languages; that error is written out instead of ending the program.
    ''' </summary>
    Private Shared Function StartProgram() As frmGearTrax
        Dim f As frmGearTrax = Global.GearTrax.My.MyProject.Forms.frmGearTrax
        If f.Visible Then Return f
        For Each a As AssemblyGTX In {DefaultGTX.objSpurAssy, DefaultGTX.objBevelAssy, DefaultGTX.objSprocketAssy, DefaultGTX.objGearBeltAssy,
                DefaultGTX.objPulleyAssy, DefaultGTX.objWormAssy, DefaultGTX.objSplineAssy, DefaultGTX.objCycloidalAssy, DefaultGTX.objEllipticalAssy}
            a.colAssyPositions.Clear()
            a.colAssyComponents.Clear()
        Next
        Default1.colGears.Clear()
        AddHandler Application.ThreadException, Sub(o, e) Console.WriteLine(e.Exception.ToString())
        Using New GfxModal(Nothing)
            f.Show()
            Application.DoEvents()
        End Using
        Return f
    End Function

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
    Public Sub InvoluteXYTextFileHoldsTheToothPointsOfThePinion()
        SpurScreen()
        Dim s As Spur = DefaultGTX.objSpurGear1
        Dim strFile As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\" & s.strName & ".txt"
        If File.Exists(strFile) Then File.Delete(strFile)
        Using m As New GfxModal(Nothing, DialogResult.Yes, DialogResult.Yes)
            gfx.CreateInvoluteXYFile(FileType.Text, Nothing, False, "")
        End Using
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
        Dim strFile As String = Path.Combine(tmp, "Pinion.DXF")
        If File.Exists(strFile) Then File.Delete(strFile)
        Using m As New GfxModal(strFile, DialogResult.No)
            gfx.CreateInvoluteXYFile(FileType.DXF, s, False, s.strName)
            Assert.Contains(strFile & " was created.  Would you like to open the file in the default DXF program?", m.Texts)
        End Using
        s.Recalculate = True
        Dim intPoints As Integer = s.myDB(s.Material_Condition, False, True).Length \ 2
        ' Each tooth: two lines per step of two points; an arc joins each tooth to the next and
        ' one closes the outline; the bore is a circle, or an arc and three lines with a keyway.
        Dim intExpected As Integer = s.intNumberOfTeeth * 2 * ((intPoints - 3) \ 2 + 1) + s.intNumberOfTeeth
        If s.dblBore(s) > 0 Then intExpected += If(s.Keyway = HubBore.BoreKeyway.Bore_only, 1, 4)
        Dim lines() As String = File.ReadAllLines(strFile)
        Dim intStart As Integer = Array.IndexOf(lines, "ENTITIES")
        Dim intEnd As Integer = Array.IndexOf(lines, "ENDSEC", intStart)
        Dim intCount As Integer = 0
        For i As Integer = intStart + 1 To intEnd - 1
            If lines(i - 1).Trim = "0" AndAlso {"LINE", "ARC", "CIRCLE"}.Contains(lines(i)) Then intCount += 1
        Next
        Assert.Equal(intExpected, intCount)
        Assert.Equal("EOF", lines.Last(Function(l) l <> ""))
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
    Public Sub LegacySpurFileConvertsIntoTheSpurPair()
        SpurScreen()
        Dim blnOK As Boolean
        Using New GfxModal(Nothing)
            blnOK = DefaultGTX.OpenGearTraxFile(LegacyFile("Spur/Helical"))
        End Using
        Assert.True(blnOK)
        Assert.Equal(22, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
        Assert.Equal(44, CInt(DefaultGTX.objSpurGear2.intNumberOfTeeth))
        Assert.Equal(Spur.ExternalInternalRack.Internal, DefaultGTX.objSpurGear2.External_Internal_Rack)
        Assert.Equal(Spur.ExternalInternalRack.External, DefaultGTX.objSpurGear1.External_Internal_Rack)
        DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External
    End Sub

    <Fact>
    Public Sub LegacyFileOfAnotherKindIsRefused()
        Dim intTeeth As Integer = DefaultGTX.objSpurGear1.intNumberOfTeeth
        Using m As New GfxModal(Nothing, DialogResult.OK)
            Assert.False(DefaultGTX.OpenGearTraxFile(LegacyFile("Bevel")))
            Assert.Equal({"Only spur gear files can be converted."}, m.Texts.ToArray())
        End Using
        Assert.Equal(intTeeth, CInt(DefaultGTX.objSpurGear1.intNumberOfTeeth))
    End Sub

End Class

''' <summary>
''' Answers the modal windows the program opens during a test: each message box gets the next
''' queued answer (Cancel when none is left) and its text is kept; a file dialog is given
''' strFile and confirmed; any other modal form is closed.
''' </summary>
Friend Class GfxModal
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly answers As Queue(Of DialogResult)
    Private ReadOnly strFile As String
    Private WithEvents tmr As New Timer With {.Interval = 100}

    Public Sub New(strFile As String, ParamArray answers() As DialogResult)
        Me.strFile = strFile
        Me.answers = New Queue(Of DialogResult)(answers)
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Modal Then Continue For
            Select Case f.GetType.Name
                Case "MessageBoxForm"
                    Texts.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.Cancel)
                Case "DialogForm"
                    Dim lbl As Control = f.Controls.OfType(Of Label).First(Function(c) c.Text = "File name:")
                    f.Controls.OfType(Of ComboBox).OrderBy(Function(c) Math.Abs(c.Top - lbl.Top)).First().Text = strFile
                    f.Controls.OfType(Of Button).First(Function(c) c.Text = "Save" Or c.Text = "Open").PerformClick()
                Case Else
                    f.DialogResult = DialogResult.Cancel
            End Select
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Stop()
        tmr.Dispose()
    End Sub
End Class
