Imports System.Reflection
Imports System.Drawing
Imports System.Windows.Forms
Imports GearTrax

' The program keeps its state in modules and default form instances, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program, started once for every test class that needs its windows.
''' </summary>
Friend Module TestProgram

    ''' <summary>
    ''' Starts the program as frmGearTrax.Main does: both windows open, Form1_Load builds the drawn
    ''' controls, the default sets are built and drawn, and the registration dialog that opens
    ''' without a licence is closed unanswered, so the licence gate stays shut. Under dotnet test
    ''' StartupPath is the test host's folder, so the program's Documents folder (languages, DXF
    ''' templates) is copied there first. Default sets that a test built before are taken out, so
    ''' the start builds each one once. An error while the windows load is written out rather than
    ''' ending the message loop.
    ''' </summary>
    Public Function Start() As frmGearTrax
        Dim f As frmGearTrax = Global.GearTrax.My.MyProject.Forms.frmGearTrax
        If f.Visible Then Return f
        Dim strDocs As String = Path.Combine(Application.StartupPath, "Documents")
        If Not Directory.Exists(strDocs) Then
            Dim strSrc As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(Form1).Assembly.CodeBase).LocalPath), "Documents")
            For Each strFile As String In Directory.GetFiles(strSrc, "*", SearchOption.AllDirectories)
                Dim strTo As String = Path.Combine(strDocs, strFile.Substring(strSrc.Length + 1))
                Directory.CreateDirectory(Path.GetDirectoryName(strTo))
                File.Copy(strFile, strTo)
            Next
        End If
        For Each a As AssemblyGTX In {DefaultGTX.objSpurAssy, DefaultGTX.objBevelAssy, DefaultGTX.objSprocketAssy, DefaultGTX.objGearBeltAssy,
                DefaultGTX.objPulleyAssy, DefaultGTX.objWormAssy, DefaultGTX.objSplineAssy, DefaultGTX.objCycloidalAssy, DefaultGTX.objEllipticalAssy}
            a.colAssyPositions.Clear()
            a.colAssyComponents.Clear()
        Next
        Default1.colGears.Clear()
        AddHandler Application.ThreadException, Sub(o, e) Console.WriteLine(e.Exception.ToString())
        ' With the gate shut, the pointer leaving Form1 closes the program (frmMain_MouseLeave); the
        ' pointer waits in a corner that no window covers, so no window made, moved or closed puts
        ' the pointer into Form1 or out of it.
        Cursor.Position = New Drawing.Point(Screen.PrimaryScreen.Bounds.Right - 1, Screen.PrimaryScreen.Bounds.Bottom - 1)
        Using New GfxModal(Nothing)
            f.Show()
            Application.DoEvents()
        End Using
        Return f
    End Function

    Public Sub Raise(c As Control, strOn As String, e As EventArgs)
        GetType(Control).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>A left click on Form1's PIX at (x, y): move there, press, release.</summary>
    Public Sub Click(x As Integer, y As Integer)
        For Each strOn As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            Raise(Global.GearTrax.My.MyProject.Forms.Form1.PIX, strOn, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        Next
    End Sub

    ' Draws through the program's own routine onto a bitmap whose drawing unit is one inch, origin
    ' in the middle, as picScreen_Paint sets it up (by a scale transform: Mono's DrawCurve ignores
    ' PageUnit), and returns the number of pixels that were drawn on.
    Public Function DrawnPixels(draw As Action(Of Graphics, Pen, AssyPosition)) As Integer
        Using bmp As New Bitmap(600, 600), g As Graphics = Graphics.FromImage(bmp), p As New Pen(Color.Black, 1 / 96.0F)
            g.Clear(Color.White)
            g.ScaleTransform(g.DpiX, g.DpiY)
            g.TranslateTransform(300 / g.DpiX, 300 / g.DpiY)
            draw(g, p, New AssyPosition("Test"))
            Dim n As Integer = 0
            For x As Integer = 0 To 599
                For y As Integer = 0 To 599
                    If bmp.GetPixel(x, y).ToArgb <> Color.White.ToArgb Then n += 1
                Next
            Next
            Return n
        End Using
    End Function

    ''' <summary>
    ''' Runs body with the positions as the active assembly and the gears added to colGears, as the
    ''' program holds a set; the assembly and colGears are put back afterwards.
    ''' </summary>
    Public Sub InAssembly(aps() As AssyPosition, gears() As Object, body As Action(Of AssemblyGTX))
        Dim objAssy As New AssemblyGTX
        For Each ap In aps : objAssy.colAssyPositions.Add(ap) : Next
        Dim objSaved As AssemblyGTX = Default1.objAssemblyGearTeq
        For Each c In gears : Default1.colGears.Add(c) : Next
        Try
            Default1.objAssemblyGearTeq = objAssy
            body(objAssy)
        Finally
            Default1.objAssemblyGearTeq = objSaved
            For Each c In gears : Default1.colGears.Remove(Default1.colGears.Count) : Next
        End Try
    End Sub
End Module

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
