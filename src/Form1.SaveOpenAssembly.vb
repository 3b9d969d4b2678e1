#Region " Imports "

Imports System
Imports System.Math
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Color
Imports System.Drawing.Graphics
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Module Level (General Declarations) "
    '============================================================================

#End Region

#Region "Rapid Access Recent Files Items"
    '============================================================================
    Private Sub mnuNewRecentFilesItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewRecentFilesItem6.Click
        '============================================================================

        ' Purpose:  Open file via Recent Files menu
        ' Entered:  09 Dec 2009

        Dim strFileName As String = mnuNewRecentFilesItem6.Text
        ' Strings.Right takes the last three characters of the menu text, so a path such as
        ' "C:\Sets\Drive.GTX" gives "GTX", which lower-cases to "gtx" and is opened; any other
        ' ending is not opened.
        Dim strTemp As String = Strings.Right(strFileName, 3)

        If strTemp.ToLower = "gtx" Then OpenAssembly(strFileName)
        ' The name is passed to the recent-file list even when the extension check failed and
        ' nothing was opened.
        objOptions.AddRecentFile((strFileName))

    End Sub

    ''' <summary>
    ''' Same steps as item 6: only a name ending in gtx, in any letter case, is opened, and the text
    ''' is always re-added to the recent-file list.
    ''' </summary>
    Private Sub mnuNewRecentFilesItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewRecentFilesItem7.Click
        '============================================================================

        ' Purpose:  Open file via Recent Files menu
        ' Entered:  09 Dec 2009

        Dim strFileName As String = mnuNewRecentFilesItem7.Text
        Dim strTemp As String = Strings.Right(strFileName, 3)

        If strTemp.ToLower = "gtx" Then OpenAssembly(strFileName)
        objOptions.AddRecentFile((strFileName))

    End Sub

    ''' <summary>
    ''' Same steps as item 6, applied to the eighth recent-file entry.
    ''' </summary>
    Private Sub mnuNewRecentFilesItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewRecentFilesItem8.Click
        '============================================================================

        ' Purpose:  Open file via Recent Files menu
        ' Entered:  09 Dec 2009

        Dim strFileName As String = mnuNewRecentFilesItem8.Text
        Dim strTemp As String = Strings.Right(strFileName, 3)

        If strTemp.ToLower = "gtx" Then OpenAssembly(strFileName)
        objOptions.AddRecentFile((strFileName))

    End Sub

    ''' <summary>
    ''' Same steps as item 6, applied to the ninth recent-file entry.
    ''' </summary>
    Private Sub mnuNewRecentFilesItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewRecentFilesItem9.Click
        '============================================================================

        ' Purpose:  Open file via Recent Files menu
        ' Entered:  09 Dec 2009

        Dim strFileName As String = mnuNewRecentFilesItem9.Text
        Dim strTemp As String = Strings.Right(strFileName, 3)

        If strTemp.ToLower = "gtx" Then OpenAssembly(strFileName)
        objOptions.AddRecentFile((strFileName))

    End Sub


#End Region

#Region "Main Menu Sub-Items"
    '============================================================================

    Private Sub mnuView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView.Click
        '============================================================================

        ' Purpose:  Triggers when a user selects an item on the main menu
        ' Entered:  27 Jan 2009
        ' Revised:	01 Oct 2010 (Removed old layer processing)

    End Sub

    Private Sub mnuFileCaptureToPaint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileCaptureToPaint.Click
        '============================================================================

        ' Purpose:  Capture the current screen to the clipboard and open it as an image
        ' Entered:  06 Dec 2011

        ' Capture the screen
        Call CaptureForm1()
        ' The image in m_Image is put on the clipboard first, so it can still be pasted if saving
        ' or launching the viewer fails below.
        Clipboard.SetDataObject(m_Image)
        ' The file name is fixed, so each capture overwrites the previous one in the user's
        ' application data folder.
        Dim str As String = IO.Path.Combine(System.Windows.Forms.Application.UserAppDataPath, "GearTraxTempSave1.jpg") ' Image.Save does not follow MONO_IOMAP
        m_Image.Save(str, ImageFormat.Jpeg)

        ' Process.Start opens the JPEG with whatever program the shell associates with it; any
        ' failure is swallowed silently, leaving the image on the clipboard and on disk.
        Try : Process.Start(str)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub mnuToolsCreateDataSheet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsCreateDataSheet.Click
        '============================================================================

        ' Entered:  27 Feb 2015

    End Sub

    ''' <summary>
    ''' ShowDialog is modal, so the main form is blocked until the spline sketch dialog closes.
    ''' </summary>
    Private Sub mnuToolsCADToolsDrawSpline_Click(sender As Object, e As EventArgs) Handles mnuToolsCADToolsDrawSpline.Click
        '============================================================================

        ' Purpose:  Draw a spline curve based on reference points
        ' Entered:  07 Jan 2017

        frmCADSketchSpline.ShowDialog()

    End Sub


#End Region


#Region "Main Menu: Assemblies Related Subs/Filed Sub-Items"

    ''' <summary>
    ''' The selected tab index picks the assembly object: 0 spur, 1 bevel, 2 sprocket, 3 synchronous
    ''' belt, 4 pulley, 5 worm, 6 spline, 7 cycloidal, 8 elliptical.
    ''' </summary>
    Public Function GetAssemblyName() As String
        '===========================================================================

        'Purpose: Returns the name of the active assembly
        'Entered: 20 Sep 2010

        Dim strAssyName As String
        Dim objForm As frmGearTrax

        objForm = frmGearTrax

        Select Case DefaultGTX.tabGearTraxSelectedIndex

            Case 0
                strAssyName = objSpurAssy.Name_Assembly
            Case 1
                strAssyName = objBevelAssy.Name_Assembly
            Case 2
                strAssyName = objSprocketAssy.Name_Assembly
            Case 3
                strAssyName = objGearBeltAssy.Name_Assembly
            Case 4
                strAssyName = objPulleyAssy.Name_Assembly
            Case 5
                strAssyName = objWormAssy.Name_Assembly
            Case 6
                strAssyName = objSplineAssy.Name_Assembly
            Case 7
                strAssyName = objCycloidalAssy.Name_Assembly
            Case 8
                strAssyName = objEllipticalAssy.Name_Assembly
            ' For any other index, such as the General Options tab, strAssyName is never assigned,
            ' so the function returns Nothing.
            Case Else
                objForm = Nothing
        End Select

        Return strAssyName

    End Function

    ''' <summary>
    ''' The Save As for the selected tab runs first; a spur set that uses a spline as its bore then
    ''' gets a second Save As for the spline tab.
    ''' </summary>
    Private Sub mnuFileSaveAsAssembly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileSaveAsAssembly.Click
        '===========================================================================

        ' Revised: 01 Oct 2010

        Call subFileSaveAsAssembly(sender, e, DefaultGTX.tabGearTraxSelectedIndex)

        Select Case DefaultGTX.tabGearTraxSelectedIndex

            Case 0

                'This code is necessary to save the spline as bore if a
                'spline on a spur was created.

                If objSpurGear1.blnSplineAsBore Or objSpurGear2.blnSplineAsBore Then
                    ' Each switch brings a tab's screen forward: the spline screen for the second
                    ' save, then the spur screen again afterwards.
                    SwitchComponentScreen((6))
                    ' This second call opens its own Save dialog, and it runs even if the user
                    ' cancelled the spur save above.
                    Call subFileSaveAsAssembly(sender, e, 6)
                    SwitchComponentScreen((0))
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Tab selects which assembly's name seeds the dialog and which objects are renamed from the
    ''' chosen file; values outside 0 to 8 leave the dialog's previous file name and rename nothing.
    ''' </summary>
    Private Sub subFileSaveAsAssembly(ByVal sender As Object, ByVal e As System.EventArgs, ByVal Tab As Short)
        '===========================================================================

        Dim objForm As frmGearTrax = frmGearTrax

        ' A new SOAP formatter with a File streaming context is built on each call; it writes
        ' objAssemblyGearTeq as a whole object graph.
        Dim formatter As SoapFormatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))

        Select Case Tab
            Case 0
                objForm.SaveFileDialog1.FileName = objSpurAssy.Name_Assembly
            Case 1
                objForm.SaveFileDialog1.FileName = objBevelAssy.Name_Assembly
            Case 2
                objForm.SaveFileDialog1.FileName = objSprocketAssy.Name_Assembly
            Case 3
                objForm.SaveFileDialog1.FileName = objGearBeltAssy.Name_Assembly
            Case 4
                objForm.SaveFileDialog1.FileName = objPulleyAssy.Name_Assembly
            Case 5
                objForm.SaveFileDialog1.FileName = objWormAssy.Name_Assembly
            Case 6
                objForm.SaveFileDialog1.FileName = objSplineAssy.Name_Assembly

            Case 7
                objForm.SaveFileDialog1.FileName = objCycloidalAssy.Name_Assembly
            Case 8
                objForm.SaveFileDialog1.FileName = objEllipticalAssy.Name_Assembly
        End Select

        Dim strExt As String = ".gtx"
        objForm.SaveFileDialog1.Filter = "GearTrax files *.gtx|*.gtx"
        ' CheckFileExists is off so the user can type a name that does not exist yet;
        ' FileMode.Create below then creates or overwrites it.
        objForm.SaveFileDialog1.CheckFileExists = False
        objForm.SaveFileDialog1.FilterIndex = 2
        objForm.SaveFileDialog1.Title = "Save GearTrax File As"

        If objForm.SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The full path is stored on objAssemblyGearTeq before serializing, so it is written
            ' into the file along with the assembly.
            objAssemblyGearTeq.strFullAssyName = frmGearTrax.SaveFileDialog1.FileName
            ' Only the file name part is kept; for example "D:\Sets\Drive.gtx" becomes "Drive.gtx"
            ' before the extension is stripped.
            Dim strAssyName As String = IO.Path.GetFileName(objAssemblyGearTeq.strFullAssyName).ToString

            'This line replaces ".gtx" with an empty string.  This is for
            'displaying purposes only.
            strAssyName = Replace(strAssyName, ".gtx", "")

            ' Component names are derived from the assembly name: with "Drive", the spur case
            ' gives "DriveGear" and "DrivePinion", and the spline case gives "DriveEXT" and
            ' "DriveINT"; the worm and cycloidal components take the bare name.
            Select Case Tab

                Case 0
                    objSpurAssy.Name_Assembly = strAssyName
                    objSpurGear2.Name_Component = (strAssyName + "Gear")
                    objSpurGear1.Name_Component = (strAssyName + "Pinion")
                Case 1
                    objBevelAssy.Name_Assembly = strAssyName
                    objBevel01.Name_Component = (strAssyName + "Pinion")
                    objBevel02.Name_Component = (strAssyName + "Gear")
                Case 2
                    objSprocketAssy.Name_Assembly = strAssyName
                    objSprocket01.Name_Component = (strAssyName + "Sprocket")
                Case 3
                    objGearBeltAssy.Name_Assembly = strAssyName
                    objGearBelt01.Name_Component = (strAssyName + "Pulley")
                Case 4
                    objPulleyAssy.Name_Assembly = strAssyName
                    objPulley01.Name_Component = (strAssyName + "Pulley")
                Case 5
                    objWormAssy.Name_Assembly = strAssyName
                    objWorm01.Name_Component = (strAssyName)
                Case 6
                    objSplineAssy.Name_Assembly = strAssyName
                    objSplineEXT.Name_Component = (strAssyName + "EXT")
                    objSplineINT.Name_Component = (strAssyName + "INT")
                Case 7
                    objCycloidalAssy.Name_Assembly = strAssyName
                    objCycloidalSet.Name_Component = (strAssyName)
                Case 8
                    objEllipticalAssy.Name_Assembly = strAssyName
                    objEllipticalGear.Name_Component = (strAssyName + "Gear")

            End Select


        Else

            ' Cancelling leaves every name, the dirty flag and iCurrentSaveType untouched, and
            ' skips the UpdateTABs call at the end.
            MessageBox.Show("The GearTrax File was not saved.", "GearTrax", MessageBoxButtons.OK)
            Exit Sub

        End If

        ' Nothing is written unless strAssyPath names an existing directory; in that case the
        ' names set above have already changed but IsDirty stays as it was.
        If DetermineIfDirectoryExists(objAssemblyGearTeq.strAssyPath) = True Then

            'Open file for output as fs.
            Dim fs As FileStream = New FileStream(objAssemblyGearTeq.strFullAssyName, FileMode.Create)

            'Serialize the entire top object to the file stream.
            formatter.Serialize(fs, objAssemblyGearTeq)
            'Close the stream.
            fs.Close()

            ' The dirty flag is cleared only after the stream is closed, so it reports clean only
            ' when the whole object was written.
            objAssemblyGearTeq.IsDirty = False

            'Add this to the list of recent assemblies.
            objOptions.AddRecentFile(objAssemblyGearTeq.strFullAssyName)

            ' iCurrentSaveType records which tab this file belongs to; subFileSaveAssembly
            ' compares it to the tab being saved to decide whether the stored path can be reused
            ' without a dialog.
            iCurrentSaveType = Tab

        Else

            MessageBox.Show("GearTrax File not saved, msg267995. Path not found: " & objAssemblyGearTeq.strAssyPath)

        End If

        ' The tabs are refreshed after both a successful write and a missing-directory message, so
        ' they show the renamed assembly either way.
        UpdateTABs()
        objForm = Nothing

    End Sub

    ''' <summary>
    ''' Saves the selected tab in place, then, for a spur set with a spline bore, saves the spline
    ''' tab through Save As, which always shows its dialog.
    ''' </summary>
    Private Sub mnuFileSaveAssembly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAssembly.Click
        '===========================================================================

        ' Revised: 01 Oct 2010

        Call subFileSaveAssembly(sender, e, DefaultGTX.tabGearTraxSelectedIndex)

        Select Case DefaultGTX.tabGearTraxSelectedIndex

            Case 0

                If objSpurGear1.blnSplineAsBore Or objSpurGear2.blnSplineAsBore Then
                    'We need to save the bore spline with the rest of the spur gear set(s)
                    SwitchComponentScreen((6))
                    Call subFileSaveAsAssembly(sender, e, 6)
                    SwitchComponentScreen((0))
                End If

        End Select

    End Sub

    ''' <summary>
    ''' A plain save reuses objAssemblyGearTeq's stored path, and falls back to the Save As handler
    ''' when there is no path yet or when the stored file belongs to a different tab.
    ''' </summary>
    Private Sub subFileSaveAssembly(ByVal sender As Object, ByVal e As System.EventArgs, ByVal Tab As Short)
        '===========================================================================

        ' Revised:	09 Nov 2010 (Implemented Soap serialization vs. Binary)

        Dim objForm As frmGearTrax = frmGearTrax

        Dim formatter As SoapFormatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))

        Select Case Tab
            Case 0
                objForm.SaveFileDialog1.FileName = (objSpurAssy.Name_Assembly)
            Case 1
                objForm.SaveFileDialog1.FileName = (objBevelAssy.Name_Assembly)
            Case 2
                objForm.SaveFileDialog1.FileName = (objSprocketAssy.Name_Assembly)
            Case 3
                objForm.SaveFileDialog1.FileName = (objGearBeltAssy.Name_Assembly)
            Case 4
                objForm.SaveFileDialog1.FileName = (objPulleyAssy.Name_Assembly)
            Case 5
                objForm.SaveFileDialog1.FileName = (objWormAssy.Name_Assembly)
            Case 6
                objForm.SaveFileDialog1.FileName = (objSplineAssy.Name_Assembly)
            Case 7
                objForm.SaveFileDialog1.FileName = (objCycloidalAssy.Name_Assembly)
            Case 8
                objForm.SaveFileDialog1.FileName = (objEllipticalAssy.Name_Assembly)
            ' Index 9 is the General Options tab, which has no assembly to write, so the save
            ' stops with a message and nothing is changed.
            Case 9                              '"General Options"
                MessageBox.Show("The GearTrax File was not saved. The General Options tab is active.", "GearTrax", MessageBoxButtons.OK)
                Exit Sub
            Case Else                           'This is an error condition.
                MessageBox.Show("The GearTrax File was not saved. Tab Error", "GearTrax", MessageBoxButtons.OK)
                Exit Sub

        End Select

        Dim strExt As String = ".gtx"

        ' An empty path means the assembly has never been saved or opened from a file. The Save As
        ' handler reads the selected tab itself rather than Tab, and it runs its own spline
        ' follow-up.
        If objAssemblyGearTeq.strAssyPath = "" Then
            mnuFileSaveAsAssembly_Click(sender, e)

        Else

            ' For example, if the last file was opened or saved from the bevel tab (1) and Spur
            ' (0) is now being saved, Save As is forced so the bevel file is not reused for the
            ' spur data.
            If iCurrentSaveType <> Tab Then
                mnuFileSaveAsAssembly_Click(sender, e)

            Else

                ' The display names are rebuilt from the stored full path, so they match the file
                ' on disk even if they were edited since the last save.
                Dim strAssyName As String = IO.Path.GetFileName(objAssemblyGearTeq.strFullAssyName).ToString

                'This line replaces ".gtx" with an empty string.  This is for
                'displaying purposes only.
                strAssyName = Replace(strAssyName, ".gtx", "")

                Select Case Tab

                    Case 0
                        objSpurAssy.Name_Assembly = strAssyName
                        objSpurGear2.Name_Component = (strAssyName + "Gear")
                        objSpurGear1.Name_Component = (strAssyName + "Pinion")
                    Case 1
                        objBevelAssy.Name_Assembly = strAssyName
                        objBevel01.Name_Component = (strAssyName + "Pinion")
                        objBevel02.Name_Component = (strAssyName + "Gear")
                    Case 2
                        objSprocketAssy.Name_Assembly = strAssyName
                        objSprocket01.Name_Component = (strAssyName + "Sprocket")
                    Case 3
                        objGearBeltAssy.Name_Assembly = strAssyName
                        objGearBelt01.Name_Component = (strAssyName + "Pulley")
                    Case 4
                        objPulleyAssy.Name_Assembly = strAssyName
                        objPulley01.Name_Component = (strAssyName + "Pulley")
                    Case 5
                        objWormAssy.Name_Assembly = strAssyName
                        objWorm01.Name_Component = (strAssyName)
                    Case 6
                        objSplineAssy.Name_Assembly = strAssyName
                        objSplineEXT.Name_Component = (strAssyName + "EXT")
                        objSplineINT.Name_Component = (strAssyName + "INT")
                    Case 7
                        objCycloidalAssy.Name_Assembly = strAssyName
                        objCycloidalSet.Name_Component = (strAssyName)
                    Case 8
                        objEllipticalAssy.Name_Assembly = strAssyName
                        objEllipticalGear.Name_Component = (strAssyName + "Gear")

                End Select

                ' Same write sequence as Save As: FileMode.Create replaces the file's contents,
                ' the dirty flag is cleared, the path goes to the recent list and the tab is
                ' recorded.
                If DetermineIfDirectoryExists(objAssemblyGearTeq.strAssyPath) = True Then

                    'Open file for output as fs.
                    Dim fs As FileStream = New FileStream(objAssemblyGearTeq.strFullAssyName, FileMode.Create)

                    'Serialize the entire top object to the file stream.
                    formatter.Serialize(fs, objAssemblyGearTeq)
                    'Close the stream.
                    fs.Close()

                    objAssemblyGearTeq.IsDirty = False
                    'Add this to the list of recent assemblies.
                    objOptions.AddRecentFile(objAssemblyGearTeq.strFullAssyName)

                    iCurrentSaveType = Tab
                Else

                    MessageBox.Show("GearTrax File not saved, msg267995. Path not found: " & objAssemblyGearTeq.strAssyPath)
                End If

                UpdateTABs()
                objForm = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' The dialog starts at the current assembly's full path; a chosen file is loaded through
    ''' OpenAssembly, and the view is zoomed to fit whether or not the dialog was cancelled.
    ''' </summary>
    Private Sub mnuFileOpenAssembly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpenAssembly.Click
        '===========================================================================

        ' Purpose: Open a GearTrax file based on user input	
        ' Revised:	09 Nov 2010 (Implemented Soap serialization vs. Binary)

        Dim objForm As frmGearTrax = frmGearTrax
        Me.Cursor = Cursors.AppStarting
        objForm.OpenFileDialog1.CheckFileExists = True
        objForm.OpenFileDialog1.ShowReadOnly = False

        objForm.OpenFileDialog1.Filter = "GearTrax Files *.gtx|*.gtx"
        objForm.OpenFileDialog1.FilterIndex = 2
        objForm.OpenFileDialog1.FileName = (objAssemblyGearTeq.strFullAssyName)
        Me.Cursor = Cursors.WaitCursor

        If objForm.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            objAssemblyGearTeq.strFullAssyName = objForm.OpenFileDialog1.FileName
            OpenAssembly(objAssemblyGearTeq.strFullAssyName)
            ' The tab index is read after loading, so a later Save compares against the tab that
            ' is selected once the file has been opened.
            iCurrentSaveType = DefaultGTX.tabGearTraxSelectedIndex

        Else

            ' On cancel only the redraw flag and cursor are reset; the loaded assembly is
            ' unchanged.
            objForm.blnRedraw = True
            Me.Cursor = Cursors.Arrow

        End If

        objForm.subZoomToFit()
        Me.Cursor = Cursors.Default
        objForm = Nothing

    End Sub


    ''' <summary>
    ''' Loads the file, and then, if the active component is a spur whose gear or pinion uses a
    ''' spline as its bore, loads that gear's linked spline file and returns to the spur screen.
    ''' </summary>
    Public Sub OpenAssembly(ByVal strPath As String)
        '============================================================================

        ' Purpose:  Open a master gear set component file
        ' Entered:  27 Aug 2003
        ' Revised:  27 Dec 2008 (Added assembly functionality. See priorForm History)
        '			09 Nov 2010 (Implemented Soap serialization vs. Binary)
        '			16 Oct 2013 (Added call to new spline routine. This was probably not added to this routine.)

        OpenAssembly2(strPath)

        If TypeOf objActiveComponent Is Spur Then

            ' Only one linked spline file is opened: the first gear's flag is checked first, and
            ' the second gear's is used only when the first is not set.
            If objSpurGear1.blnSplineAsBore Then

                OpenAssembly2(objSpurGear1.strInternalSplineBoreFilename)
                SwitchComponentScreen(0)

            ElseIf objSpurGear2.blnSplineAsBore Then

                OpenAssembly2(objSpurGear2.strInternalSplineBoreFilename)
                SwitchComponentScreen(0)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Deserializes a file into objAssemblyGearTeq, picks the tab from the type of its first
    ''' component, binds that tab's assembly, position and component variables, and then refreshes
    ''' controls and the display.
    ''' </summary>
    Public Sub OpenAssembly2(ByVal strPath As String)
        '============================================================================

        ' Purpose:  Open a master gear set component file
        ' Entered:  27 Aug 2003
        ' Revised:  27 Dec 2008 (Added assembly functionality. See priorForm History)
        '			09 Nov 2010 (Implemented Soap serialization vs. Binary)
        '			16 Oct 2013 (Added call to new spline routine. This was probably not added to this routine.)

        Dim formatter As SoapFormatter =
                New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        ' The binder chooses which types the type names stored in the SOAP stream are resolved to
        ' while the file is read back.
        formatter.Binder = New GearTraxFileBinder()

        Dim fs As FileStream = Nothing
        Dim objItem As Object

        'This line ensures that the file specified by the path exists.
        'If the file does not exist, a message is shown and nothing is opened.

        If DetermineIfFileExists(strPath) = True Then

            'The assembly file is converted if applicable.
            Call ConvertFile(strPath)

            ' ConvertFile runs before the stream opens, so any conversion it performs on the file
            ' is seen by the read below.
            fs = New FileStream(strPath, FileMode.Open)

        Else

            ' DefaultDesktopOnly shows the message on the active desktop; the method returns
            ' before any state, including the redraw flag, is touched.
            MessageBox.Show("The GearTrax file could not be located.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

            objGearTeq.Cursor = Cursors.Arrow

            Exit Sub

        End If

        Dim blnAssyFileType As Boolean = False
        ' Redrawing stays off while the assembly objects are being replaced; every path after this
        ' point that continues or handles a failure sets it back to True.
        frmGearTrax.blnRedraw = False

        Try
            ' Deserialize returns Object, and it is assigned straight to objAssemblyGearTeq; if
            ' the read or the conversion fails, the catch block handles it.
            objAssemblyGearTeq = formatter.Deserialize(fs)
        Catch ex As Exception

            fs.Close()
            objGearTeq.Cursor = Cursors.Arrow
            frmGearTrax.blnRedraw = True

            ' When a file cannot be read as SOAP, the legacy reader is tried on the same path; a
            ' True result counts as success and any exception it throws is discarded.
            Try
                Dim blnOpen = OpenGearTraxFile(strPath)
                If blnOpen Then
                    MessageBox.Show("A legacy GearTrax file was opened.", "GearTrax")
                    Exit Sub
                End If
            Catch ex1 As Exception

            End Try

            ' Reached when the legacy reader returns False or throws; the message carries the
            ' original SOAP error, appended directly after the sentence.
            MessageBox.Show("An error occurred opening the file." & ex.Message, "GearTrax")
            Exit Sub
        End Try

        fs.Close()
        ' Only the type of the component at index 1 decides which tab the file loads into; if it
        ' matches none of the types below, objAssemblyGearTeq is still replaced but no tab
        ' variables are rebound.
        objItem = objAssemblyGearTeq.colAssyComponents(1)

        If TypeOf objItem Is Spur Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Spur_Helical.ToString)
            objSpurAssy = objAssemblyGearTeq
            objSpurAssy.strFullAssyName = strPath
            objAPSpurGear1 = objSpurAssy.colAssyPositions(1)
            objAPSpurGear2 = objSpurAssy.colAssyPositions(2)
            objSpurGear1 = objSpurAssy.colAssyComponents(1)
            objSpurGear2 = objSpurAssy.colAssyComponents(2)

            ' With three components the third is the mating gear (face gear); with four the fourth
            ' replaces it (rack), so objSpurGear2 always ends on the highest index present.
            If objSpurAssy.colAssyComponents.Count > 2 Then 'face gear
                objAPSpurGear2 = objSpurAssy.colAssyPositions(3)
                objSpurGear2 = objSpurAssy.colAssyComponents(3)
            End If

            If objSpurAssy.colAssyComponents.Count > 3 Then 'rack
                objAPSpurGear2 = objSpurAssy.colAssyPositions(4)
                objSpurGear2 = objSpurAssy.colAssyComponents(4)
            End If


            ' The gear mode is derived from the components rather than read back: gear 2 internal
            ' or rack wins first, then a face pinion, then both external; any other mix keeps the
            ' mode stored in the file.
            If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                objSpurAssy.Spur_Gear_Mode = SpurGearMode.Internal_Set
            ElseIf objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                objSpurAssy.Spur_Gear_Mode = SpurGearMode.Rack_and_Pinion
            ElseIf objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                objSpurAssy.Spur_Gear_Mode = SpurGearMode.Face_Gear_Set
            ElseIf objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External And objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                objSpurAssy.Spur_Gear_Mode = SpurGearMode.External_Set
            End If

            SwitchComponentScreen(0)

            'Calculate value for Spur gear balance slider.
            Dim dblAddModCoefTotal As Double = objSpurGear2.dblAddModCoef + objSpurGear1.dblAddModCoef
            ' The slider is 50 minus 50 times the pinion coefficient's magnitude plus 50 times the
            ' sum; for example pinion 0.2 and gear 0.3 give 50 - 10 + 25 = 65, and pinion -0.2
            ' with gear 0.2 gives 40. CShort rounds to the nearest whole number.
            Dim intSliderValue As Short = CShort(50 - Abs(objSpurGear1.dblAddModCoef) * 50 + (dblAddModCoefTotal * 50))
            slrSpurBalance.Value = intSliderValue

        ElseIf TypeOf objItem Is Bevel Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Bevel_Gears.ToString)
            objBevelAssy = objAssemblyGearTeq
            objBevelAssy.strFullAssyName = strPath
            objAPBevel01 = objAssemblyGearTeq.colAssyPositions(1)
            objAPBevel02 = objAssemblyGearTeq.colAssyPositions(2)
            ' The second bevel position is set to mate with the first by name, so this link holds
            ' whatever was stored in the file.
            objAPBevel02.Mating_Assembly_Position = objAPBevel01.strName
            objBevel01 = objAssemblyGearTeq.colAssyComponents(1)
            objBevel02 = objAssemblyGearTeq.colAssyComponents(2)
            SwitchComponentScreen(1)

        ElseIf TypeOf objItem Is Sprocket Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Sprockets.ToString)
            objSprocketAssy = objAssemblyGearTeq
            objSprocketAssy.strFullAssyName = strPath
            objAPSprocket01 = objAssemblyGearTeq.colAssyPositions(1)
            objSprocket01 = objAssemblyGearTeq.colAssyComponents(1)
            SwitchComponentScreen(2)


        ElseIf TypeOf objItem Is GearBelt Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Synchronous_Belt_Pulleys.ToString)
            objGearBeltAssy = objAssemblyGearTeq
            objGearBeltAssy.strFullAssyName = strPath
            objAPGearBelt01 = objAssemblyGearTeq.colAssyPositions(1)
            objGearBelt01 = objAssemblyGearTeq.colAssyComponents(1)
            SwitchComponentScreen(3)

        ElseIf TypeOf objItem Is BeltPulley Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Belt_Pulleys.ToString)
            objPulleyAssy = objAssemblyGearTeq
            objPulleyAssy.strFullAssyName = strPath
            objAPPulley01 = objAssemblyGearTeq.colAssyPositions(1)
            objPulley01 = objAssemblyGearTeq.colAssyComponents(1)
            SwitchComponentScreen(4)

        ElseIf TypeOf objItem Is WormGearSet Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Worm_Gears.ToString)
            objWormAssy = objAssemblyGearTeq
            objWormAssy.strFullAssyName = strPath
            objAPWorm01 = objAssemblyGearTeq.colAssyPositions(1)
            objWorm01 = objAssemblyGearTeq.colAssyComponents(1)
            SwitchComponentScreen(5)

        ElseIf TypeOf objItem Is SplineExternal Or TypeOf objItem Is SplineInternal Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Splines.ToString)
            objSplineAssy = objAssemblyGearTeq
            objSplineAssy.strFullAssyName = strPath
            objAPSplineEXT = objAssemblyGearTeq.colAssyPositions(1)
            objAPSplineINT = objAssemblyGearTeq.colAssyPositions(2)
            objSplineEXT = objAssemblyGearTeq.colAssyComponents(1)
            objSplineINT = objAssemblyGearTeq.colAssyComponents(2)

            ' The spline boxes are rebuilt from the newly bound spline objects before the spline
            ' screen is shown.
            RebuildSplineBoxes()
            SwitchComponentScreen(6)


        ElseIf TypeOf objItem Is CycloidalSet Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Cycloidal.ToString)
            objCycloidalAssy = objAssemblyGearTeq
            objCycloidalAssy.strFullAssyName = strPath
            objAPCycloidal = objAssemblyGearTeq.colAssyPositions(1)
            objCycloidalSet = objAssemblyGearTeq.colAssyComponents(1)
            SwitchComponentScreen(7)


        ElseIf TypeOf objItem Is Elliptical Then

            cboGearTraxTabs.Text = (FormControls.enmGearTraxTabs.Elliptical.ToString)
            objEllipticalAssy = objAssemblyGearTeq
            objEllipticalAssy.strFullAssyName = strPath
            ' Two positions are bound but only one component, because the elliptical assembly is
            ' driven through a single gear object.
            objAPElliptical1 = objAssemblyGearTeq.colAssyPositions(1)
            objAPElliptical2 = objAssemblyGearTeq.colAssyPositions(2)
            objEllipticalGear = objAssemblyGearTeq.colAssyComponents(1)
            objEllipticalGear.Recalculate() 'This is necessary because of the elliptical screen link table.
            SwitchComponentScreen(8)
        End If

        ' The finishing steps run for every recognised or unrecognised component type once the
        ' read has succeeded, rebinding controls and resetting values before redraw is turned back
        ' on.
        frmGearTrax.colGearsRedo()

        UpdateTABs()
        ReassignComponentsToControlsKC()
        ResetValuesAll()
        ' Redraw is turned back on only after every control has been rebound, so the zoom and
        ' refresh below draw the loaded set rather than a half-replaced one.
        frmGearTrax.blnRedraw = True
        frmGearTrax.subZoomToFit()
        If frmGearTrax.picScreen IsNot Nothing Then frmGearTrax.picScreen.Refresh()
        objGearTeq.Cursor = Cursors.Arrow
        ' The file is added to the recent list here, so opening it through a recent-file item adds
        ' it once here and again in the menu handler.
        objOptions.AddRecentFile(strPath)

    End Sub

#End Region
End Class
