' The partial form class exports the selected gear's tooth surface points as comma-separated text
' and handles assorted menu, keyboard, mouse and focus events of the graphics form, while
' FormControls holds the chosen tab and a few part-building flags. For export,
' CreateXYZSurfaceFile reads the selected tab from DefaultGTX, asks which member of a spur or
' bevel pair to use, and builds the CAD part features for that gear and its assembly position. It
' then writes one block of points per sketch and opens the result in Notepad. Several handlers
' read or change state shared with frmGearTrax, such as the per-tab pan offsets sngEW and sngNS
' and the selected tab index.
Option Strict Off
Option Explicit On
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Resources
Imports System.Runtime.InteropServices

Imports System.Drawing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the gear from the active tab, then writes each sketch's spline points to a text file
    ''' named after the active component and opens it. A tab other than spur, bevel or worm leaves
    ''' objGear as Nothing, and control falls to the closing message.
    ''' </summary>
    Private Sub CreateXYZSurfaceFile(ByVal myFT As FileType)
        Dim objGear As Object = Nothing
        Dim objAssyPosition As AssyPosition = Nothing

        ' Spur and bevel tabs hold a pinion and gear pair, so the user picks one of them; the worm
        ' tab has a single set object and needs no prompt.
        Select Case DefaultGTX.tabGearTraxSelectedIndex
            Case FormControls.enmGearTraxTabs.Spur_Helical
                Dim b As DialogResult = MessageBox.Show("Click Yes for the Pinion, No for the Gear or Cancel to quit.", "GearTrax", MessageBoxButtons.YesNoCancel)
                If b = Windows.Forms.DialogResult.Yes Then
                    objGear = objSpurGear1
                    objAssyPosition = objAPSpurGear1
                ElseIf b = Windows.Forms.DialogResult.No Then
                    objGear = objSpurGear2
                    objAssyPosition = objAPSpurGear2
                Else 'cancel
                    Exit Sub
                End If
            Case FormControls.enmGearTraxTabs.Bevel_Gears
                Dim b As DialogResult = MessageBox.Show("Click Yes for the Pinion, No for the Gear or Cancel to quit.", "GearTrax", MessageBoxButtons.YesNoCancel)
                If b = Windows.Forms.DialogResult.Yes Then
                    objGear = objBevel01
                    objAssyPosition = objAPBevel01
                ElseIf b = Windows.Forms.DialogResult.No Then
                    objGear = objBevel02
                    objAssyPosition = objAPBevel02
                Else 'cancel
                    Exit Sub
                End If
            Case FormControls.enmGearTraxTabs.Worm_Gears
                objGear = objWorm01
                objAssyPosition = objAPWorm01
        End Select
        ' TypeOf on Nothing is False, so both a cancelled choice and an unsupported tab end at the
        ' Else message.
        If TypeOf objGear Is WormGearSet Or TypeOf objGear Is Spur Or TypeOf objGear Is Bevel Then
            If TypeOf objGear Is Spur Then
                Dim objSpur As Spur = objGear
                ' A crowning drop at or below 0.00001 counts as none; such a tooth is a plain
                ' extrusion whose profile an XY file already describes, so the export stops here.
                If objSpur.dblCrowningDrop > 0.00001 Then
                Else    ' no need to create surface file for spur with no crowning.
                    Dim bresult As DialogResult = MessageBox.Show("The spur gear does not have a crowning drop so the tooth cut is a simple extrusion. Use Create XY file.", "GearTrax", MessageBoxButtons.YesNo)
                    Exit Sub
                End If
            End If
            Dim strFileName As String
            Dim strTextLine() As String
            Dim lngAppStarted As Integer

            ' o is late-bound under Option Strict Off, which lets strPath and intNumOfSketches be
            ' read from any of the three gear types without a cast.
            Dim o As Object
            Dim strStartUpPath As String
            o = objGear
            strFileName = ""
            strStartUpPath = objActiveComponent.strName
            ' Write the data to the file
            If o.strPath = "File Not Saved" Then
                strFileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\" & strStartUpPath & ".txt"
            Else
                strFileName = objActiveComponent.strpath & "\" & strStartUpPath & ".txt"
            End If
            '        Fileopen Save to directory where part was loaded from. Or default directory if part is not saved 
            Try
                ' File number 1 is released by FileClose in both the normal and the error path, so
                ' a later FileOpen(1) does not fail. On an error the user is told and Notepad is
                ' not opened.
                FileOpen(1, strFileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                Dim tmpString As String
                ' Output mode replaces any earlier file of the same name, and each value in a line
                ' is separated by a comma and a space.
                Dim strDelimeter As String = ", "
                Dim partCAD As PartFeaturesALL = Nothing
                ' Each gear type builds its part features through its own call: spur and bevel
                ' pass True to PartCAD, and the worm set uses PartCADGear.
                If TypeOf objGear Is WormGearSet Then
                    Dim w As WormGearSet = objGear
                    partCAD = w.PartCADGear(objAssyPosition)
                ElseIf TypeOf objGear Is Spur Then
                    Dim s As Spur = objGear
                    partCAD = s.PartCAD(objAssyPosition, True)
                ElseIf TypeOf objGear Is Bevel Then
                    Dim b As Bevel = objGear
                    partCAD = b.PartCAD(objAssyPosition, True)
                End If
                Dim strRevolve As String
                strRevolve = "1.0D0,                                                                 1P   "
                Dim ShortLast As Short = 40

                ' A header line "Sketch n", counted from 1, precedes each sketch's points; the
                ' number of sketches comes from the gear's intNumOfSketches.
                For Sketch As Short = 0 To o.intNumOfSketches - 1
                    Dim spI As SplineCI = Nothing
                    PrintLine(1, "Sketch " & (Sketch + 1).ToString)

                    If TypeOf objGear Is WormGearSet Then
                        Dim objWorm As WormGearSet = objGear
                        spI = partCAD.SketchLoftTooth.Sketch(Sketch).Entities(1)
                        ' Worm points sit flat in DB as triples; stepping by 3 up to Length - 2
                        ' keeps I + 2 in range. Example: 9 values give I = 0, 3 and 6, so three
                        ' lines.
                        For I As Short = 0 To spI.DB.Length - 2 Step 3
                            ' Each coordinate is rounded to 9 decimals before joining, so a line
                            ' reads like "1.5, -0.25, 3".
                            strTextLine = {Math.Round(spI.DB(I), 9).ToString, strDelimeter, Math.Round(spI.DB(I + 1), 9).ToString, strDelimeter, Math.Round(spI.DB(I + 2), 9).ToString}
                            tmpString = String.Concat(strTextLine)
                            PrintLine(1, tmpString)
                            ShortLast += 1
                        Next
                    ElseIf TypeOf objGear Is Spur Then
                        Dim objSpur As Spur = objGear
                        spI = partCAD.SketchLoftTooth.Sketch(Sketch).Entities(1)
                        Dim ThickNess As Double = objSpur.PartCAD(objAssyPosition, True).SketchLoftTooth(Sketch)
                        ' Spur splines hold only X, Y pairs, so the step is 2 and the third column
                        ' repeats the sketch's ThickNess value. Example: 6 values at a thickness
                        ' of 0.5 give I = 0, 2 and 4, so three lines each ending in ", 0.5".
                        For I As Short = 0 To spI.DB.Length - 2 Step 2
                            strTextLine = {Math.Round(spI.DB(I), 9).ToString, strDelimeter, Math.Round(spI.DB(I + 1), 9).ToString, strDelimeter, Math.Round(ThickNess, 9).ToString}
                            tmpString = String.Concat(strTextLine)
                            PrintLine(1, tmpString)
                        Next
                    ElseIf TypeOf objGear Is Bevel Then
                        Dim objBevel As Bevel = objGear
                        ' Bevel points come from the sweep's sketches rather than a loft, but are
                        ' still read as triples like the worm case.
                        spI = partCAD.Sweep.SketchesCI(Sketch).Entities(1)
                        For I As Short = 0 To spI.DB.Length - 2 Step 3
                            strTextLine = {Math.Round(spI.DB(I), 9).ToString, strDelimeter, Math.Round(spI.DB(I + 1), 9).ToString, strDelimeter, Math.Round(spI.DB(I + 2), 9).ToString}
                            tmpString = String.Concat(strTextLine)
                            PrintLine(1, tmpString)
                        Next
                    End If

                Next

                FileClose(1)
            Catch exp As Exception
                FileClose(1)
                MessageBox.Show("The XYZ surface file " & strFileName & " could not be written. " & exp.Message, "GearTrax", MessageBoxButtons.OK)
                Exit Sub
            End Try
            Dim strCommand As String
            ' Chr(34) wraps the path in quotes so a folder containing spaces reaches Notepad as
            ' one argument.
            strCommand = "notepad.exe " & Chr(34) & strFileName & Chr(34)
            ' A failure to start Notepad is ignored; by this point the file is already written and
            ' closed.
            Try
                lngAppStarted = Shell(strCommand, AppWinStyle.NormalFocus, False)
            Catch exp As Exception
            End Try
        Else
            Dim b As DialogResult = MessageBox.Show("The component type must be a spur (with crowning drop), bevel or worm gear type to create a XYZ surface file.", "GearTrax", MessageBoxButtons.YesNo)
        End If
    End Sub
    ''' <summary>
    ''' A form that sits left of the screen edge, as after a minimize, gets its X restored from
    ''' myLocationAtMinimize when focus returns, keeping the current Y.
    ''' </summary>
    Private Sub Form1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If Me.Location.X < 0 Then
            Me.Location = New System.Drawing.Point(myLocationAtMinimize.X, Me.Location.Y)
        End If
    End Sub

    ''' <summary>
    ''' Entering PIX repaints the second picture on frmGearTrax.
    ''' </summary>
    Private Sub PIX_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PIX.MouseEnter
        frmGearTrax.picScreen2.Refresh()
    End Sub


    Private Sub List1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles List1.KeyUp

    End Sub

    Private Sub mnuHelpCheckForUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpCheckForUpdate.Click
        CheckForUpdateUser()
    End Sub

    Private Sub CreateAnInvoluteXYFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateAnInvoluteXYFileToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' Enter opens the box without adding a character, and e.Handled is set in every case so PIX
    ''' does no further processing of the key.
    ''' </summary>
    Private Sub PIX_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PIX.KeyPress
        ' When the mouse is inside the text box location and keys are pressed,
        'the text box will become visible and open for editing, and any key other than Enter
        'is placed into the text box.
        If myMouseTBLoation = MousePosition Then
            Text1.Visible = True
            Text1.Enabled = True

            If e.KeyChar = Chr(Keys.Enter) Then

            Else
                Text1.Text = Text1.Text & e.KeyChar
            End If
            Text1.Focus()
            Text1.SelectAll()
        End If
        e.Handled = True
    End Sub
    Private Sub mnuPROAdvancedEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Edit existing gear tooth curve points and curve arcs
        frmCadEditModels.ShowDialog()
    End Sub
    Private Sub mnuPROEditCADModels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPROEditCADModels.Click
        ' Edit all CAD models. Not just Gear Teeth Spur, Bevel, Worm Sets
        frmCadEditModelsGTX.ShowDialog()
    End Sub
    Private Sub mnuPROToolsCreateDXFFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPROToolsCreateDXFFile.Click
        frmGearTrax.subCreateDXF()

    End Sub
    ''' <summary>
    ''' Retract runs first. The last tab is saved only when leaving a tab other than Options, so
    ''' choosing Options twice keeps the real previous tab instead of overwriting it with Options;
    ''' colActive switches to the options controls before the index changes.
    ''' </summary>
    Private Sub mnuToolsGeneralOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsGeneralOptions.Click
        Retract()
        If DefaultGTX.tabGearTraxSelectedIndex <> FormControls.enmGearTraxTabs.General_Options Then
            DefaultGTX.tabGearTraxLastSelectedIndex = DefaultGTX.tabGearTraxSelectedIndex
        End If
        colActive = colControlsOptions
        DefaultGTX.tabGearTraxSelectedIndex = FormControls.enmGearTraxTabs.General_Options
    End Sub

    ''' <summary>
    ''' The license text opens with the shell's default handler for .txt files; a missing file and a
    ''' failed launch each get their own message.
    ''' </summary>
    Private Sub mnuHelpLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpLicense.Click
        Dim strFile As String
        strFile = Application.StartupPath & "\LicenseGTX.txt"
        If System.IO.File.Exists(strFile) Then
            Try
                Process.Start(strFile)
            Catch exp As Exception
                MessageBox.Show("The GearTrax license could not be displayed.", "GearTrax", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " & Application.StartupPath & "\LicenseGTX.txt license file could not be located.", "GearTrax", MessageBoxButtons.OK)
        End If
    End Sub
    ''' <summary>
    ''' Hands the media page address to the default browser through Process.Start.
    ''' </summary>
    Private Sub mnuHelpMediaPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpMediaPage.Click
        Process.Start("http://www.vendor.example/media.htm")
    End Sub

    Private Sub Form1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Text1.Visible = False Then
        End If

    End Sub
    Private Sub PIX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PIX.KeyDown
        If myMouseTBLoation = MousePosition Then
        End If


    End Sub
    ''' <summary>
    ''' Up and Down step the value by 4 for an Elliptical component and by 1 otherwise, after
    ''' IsNumeric confirms Val can parse it. Example: "10" with Up on an elliptical gives "14".
    ''' NumericUpDownBoxKC_LostFocus then receives the sender's text, read late-bound, to apply the
    ''' new value.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        ' The Up and Down keys change the value in the text box.
        If TypeOf objActiveControl Is NumericUpDownBoxKC Then
            If IsNumeric(Text1.Text) Then
                If e.KeyData = Keys.Up Then
                    If TypeOf objActiveComponent Is Elliptical Then
                        Text1.Text = (Val(Text1.Text) + 4).ToString
                    Else
                        Text1.Text = (Val(Text1.Text) + 1).ToString
                    End If
                    NumericUpDownBoxKC_LostFocus(sender.text)
                ElseIf e.KeyData = Keys.Down Then
                    If TypeOf objActiveComponent Is Elliptical Then
                        Text1.Text = (Val(Text1.Text) - 4).ToString
                    Else
                        Text1.Text = (Val(Text1.Text) - 1).ToString
                    End If
                    NumericUpDownBoxKC_LostFocus(sender.text)
                End If
            End If
        ElseIf TypeOf objActiveControl Is NotesButtonKC Then
            If e.KeyValue = Keys.Control AndAlso e.KeyValue = Keys.Enter Then
            ElseIf e.KeyValue = Keys.Enter Then
            End If

        End If

    End Sub
    Private Sub PIX_LoadCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles PIX.LoadCompleted

    End Sub
    ''' <summary>
    ''' When the graphics form is tethered, a click clears TopMost on both forms so other windows
    ''' can come in front of them.
    ''' </summary>
    Private Sub PIX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIX.Click
        If objOptions.Tether_Graphics_Form = True Then
            frmGearTrax.TopMost = False
            Me.TopMost = False
        Else
        End If
    End Sub
    ''' <summary>
    ''' Closing this form also closes frmGearTrax.
    ''' </summary>
    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        frmGearTrax.Close()

    End Sub

    ''' <summary>
    ''' Button positions are recomputed on every resize.
    ''' </summary>
    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ResetButtonLefts()
    End Sub
    ''' <summary>
    ''' Arrow keys pan the graph only while Text1 is disabled, that is, while no value is being
    ''' edited. Each press moves the current tab's sngEW or sngNS entry by 15: Left and Down
    ''' subtract, Right and Up add. Example: EW at 0 after two Left presses is -30. picScreen is
    ''' refreshed for any key, and the base call still runs, so keys continue to normal handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If Text1.Enabled = False Then
            ' Hot keys to move graph. Numbers max out to the limit  of the control arrows
            ' until code has been added.
            Select Case keyData
                Case Keys.Left
                    frmGearTrax.sngEW(DefaultGTX.tabGearTraxSelectedIndex) -= 15
                    Exit Select
                Case Keys.Up
                    frmGearTrax.sngNS(DefaultGTX.tabGearTraxSelectedIndex) += 15
                    Exit Select
                Case Keys.Right
                    frmGearTrax.sngEW(DefaultGTX.tabGearTraxSelectedIndex) += 15
                    Exit Select
                Case Keys.Down
                    frmGearTrax.sngNS(DefaultGTX.tabGearTraxSelectedIndex) -= 15
                    Exit Select
            End Select
            frmGearTrax.picScreen.Refresh()
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
''' <summary>
''' Keeps the selected tab and flags for joined parts and for using an internal spline as the bore
''' of the pinion or the gear. The Boolean fields start False; the constructor sets the tab to
''' Spur_Helical.
''' </summary>
Public Class FormControls
    Private m_GearTraxTabs As enmGearTraxTabs
    Private m_blnJoinedParts As Boolean
    Private m_blnInternalSplineasBoreforPinion As Boolean
    Private m_blnInternalSplineasBoreforGear As Boolean

    ''' <summary>
    ''' Spur_Helical is 0 through General_Options at 9. The selected-tab index is compared against
    ''' these values and also indexes frmGearTrax.sngEW and sngNS, so reordering members shifts
    ''' those array slots.
    ''' </summary>
    Enum enmGearTraxTabs
        Spur_Helical
        Bevel_Gears
        Sprockets
        Synchronous_Belt_Pulleys
        Belt_Pulleys
        Worm_Gears
        Splines
        Cycloidal
        Elliptical
        General_Options
    End Enum
    Public Sub New()
        ' Initialize to spur helical tab tab open
        m_GearTraxTabs = enmGearTraxTabs.Spur_Helical
        m_blnJoinedParts = False

    End Sub


    Property blnJoinedParts() As Boolean
        Get
            Return m_blnJoinedParts
        End Get
        Set(ByVal Value As Boolean)
            m_blnJoinedParts = Value
        End Set
    End Property
    Property blnInternalSplineasBoreforPinion() As Boolean
        Get
            Return m_blnInternalSplineasBoreforPinion
        End Get
        Set(ByVal Value As Boolean)
            m_blnInternalSplineasBoreforPinion = Value
        End Set
    End Property
    Property blnInternalSplineasBoreforGear() As Boolean
        Get
            Return m_blnInternalSplineasBoreforGear
        End Get
        Set(ByVal Value As Boolean)
            m_blnInternalSplineasBoreforGear = Value
        End Set
    End Property
    Property GearTraxTabs() As enmGearTraxTabs
        Get
            Return m_GearTraxTabs
        End Get
        Set(ByVal Value As enmGearTraxTabs)
            m_GearTraxTabs = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the fixed text "Menu" and reads no stored state.
    ''' </summary>
    ReadOnly Property Menu() As String
        Get
            Return "Menu"
        End Get
    End Property

End Class
