Imports System.IO
Imports System.Reflection.Emit
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports GearTrax.Options

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows or hides the spur gear controls needed for the chosen planetary layout and sets their labels.
    ''' </summary>
    Sub SetUpPlanetaryAlso(iPlanetFigure As PlanetMode)

        'This sub can be eliminated. Once the new planetary mode is stable.

        Select Case iPlanetFigure

            ' Select Case takes only the first matching branch, so Figure_1, Figure_2 and
            ' Figure_30 are handled here even though their values would also pass the range tests
            ' below. These layouts use one spur gear pair, so the third and fourth columns of the
            ' spur controls are hidden.
            Case PlanetMode.Figure_1, PlanetMode.Figure_2, PlanetMode.Figure_30 'Internal Gear Style 1, 2 or 30
                '1 spur gear is needed.
                For Each ctrlSpur In colControlsSpur
                    If ctrlSpur.column = 3 Or ctrlSpur.column = 4 Then ctrlSpur.visible = False
                Next

            ' Any other mode whose enum value is at or below Figure_8 uses four gears (sun, two
            ' planets and ring), so columns 3 and 4 are shown. A mode above Figure_12 that is not
            ' listed above matches no branch, and visibility stays as it was.
            Case Is <= PlanetMode.Figure_8
                'Sun, planet_1, planet_2 and ring are needed
                For Each ctrlSpur In colControlsSpur
                    If ctrlSpur.column = 3 Or ctrlSpur.column = 4 Then ctrlSpur.visible = True
                Next

            ' Modes above Figure_8 up to Figure_12 use three gears. Column 3 is shown and column 4
            ' is hidden. Controls in columns 1 and 2 are not touched by any branch.
            Case Is <= PlanetMode.Figure_12 'Ring or sun and one or two planets are needed
                For Each ctrlSpur In colControlsSpur
                    Select Case ctrlSpur.column
                        Case 3
                            ctrlSpur.visible = True
                        Case 4
                            ctrlSpur.visible = False
                    End Select
                Next
        End Select

        'New planetary layout
        Select Case iPlanetFigure
            ' Only the labels for visible columns are renamed. A mode without a Case here keeps
            ' whatever label text the previous mode left.
            Case PlanetMode.Figure_1
                lblSpurGear1.Text = "Sun"
                lblSpurGear2.Text = "Planet"

            Case PlanetMode.Figure_2
                lblSpurGear1.Text = "Ring"
                lblSpurGear2.Text = "Planet"

            ' Figures 5, 6 and 7 share one naming: column 1 is the sun and column 4 is the ring.
            Case PlanetMode.Figure_5
                lblSpurGear1.Text = "Sun"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Planet_2"
                lblSpurGear4.Text = "Ring"

            Case PlanetMode.Figure_6
                lblSpurGear1.Text = "Sun"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Planet_2"
                lblSpurGear4.Text = "Ring"

            Case PlanetMode.Figure_7
                lblSpurGear1.Text = "Sun"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Planet_2"
                lblSpurGear4.Text = "Ring"

            ' Figure_8 reverses that order, with the ring in column 1 and the sun in column 4.
            Case PlanetMode.Figure_8
                lblSpurGear1.Text = "Ring"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Planet_2"
                lblSpurGear4.Text = "Sun"

            ' Figures 9 to 12 use three columns, so lblSpurGear4 keeps its old text while column 4
            ' is hidden.
            Case PlanetMode.Figure_9
                lblSpurGear1.Text = "Ring"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Sun"

            Case PlanetMode.Figure_10
                lblSpurGear1.Text = "Ring"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Sun"

            Case PlanetMode.Figure_11
                lblSpurGear1.Text = "Ring"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Sun"

            Case PlanetMode.Figure_12
                lblSpurGear1.Text = "Ring"
                lblSpurGear2.Text = "Planet_1"
                lblSpurGear3.Text = "Sun"

            ' Figure_30 pairs a ring with a cycloid in the first two columns.
            Case PlanetMode.Figure_30
                lblSpurGear1.Text = "Ring"
                lblSpurGear2.Text = "Cycloid"

        End Select
    End Sub
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The file name carries only the application's major version. For example, major version 5
    ''' gives "GearTrax5Options.dat", so every build of one major version shares a single options
    ''' file.
    ''' </summary>
    Function OptionsFileName() As String
        Dim strV As String = My.Application.Info.Version.Major.ToString()
        Dim strOptionsName As String = "GearTrax" & strV & "Options.dat"
        Return strOptionsName
    End Function

    ''' <summary>
    ''' Fills objOptions from the saved file and then loads the current language. It must run before
    ''' LoadOptionsGTX_2ND, which reads objOptions without a null check.
    ''' </summary>
    Sub LoadOptionsGTX_1ST() 'Tether graphics form must load before the form load method

        ' The loading flag stays True for the whole load and is cleared only after OpenLanguage
        ' returns.
        frmGearTrax.m_blnLoadingOptions = True
        Dim strImportFile As String = Path_Options() & "\" & OptionsFileName()
        ' Unlike the style and language loads below, this formatter has no GearTraxFileBinder
        ' assigned.
        Dim SF As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))

        ' The file under Path_Options() is tried first. The one under Path_Options_Old() is read
        ' only when the current file does not exist.
        If DetermineIfFileExists(strImportFile) = True Then
            Dim FS As FileStream = Nothing

            ConvertFile(strImportFile)

            ' A failure to open is swallowed and leaves FS as Nothing, which skips deserialization
            ' below.
            Try
                FS = New FileStream(strImportFile, FileMode.Open)
            Catch
            End Try

            If Not (FS Is Nothing) Then
                Try
                    ' A deserialization failure is also swallowed, so objOptions keeps whatever it
                    ' held before this call.
                    objOptions = CType(SF.Deserialize(FS), Options)
                Catch ex As Exception
                End Try
                FS.Close()
            End If
        Else
            Dim strImportFileOldPath As String = Path_Options_Old() & "\" & OptionsFileName()
            If DetermineIfFileExists(strImportFileOldPath) Then
                Dim FS As FileStream = Nothing

                ConvertFile(strImportFileOldPath)

                Try
                    FS = New FileStream(strImportFileOldPath, FileMode.Open)
                Catch
                End Try

                If Not (FS Is Nothing) Then
                    Try
                        objOptions = CType(SF.Deserialize(FS), Options)
                    Catch ex As Exception
                    End Try
                    FS.Close()
                End If
            End If

        End If

        ' Defaults are used when neither file could be read. This must come before OpenLanguage,
        ' which reads objOptions.CurrentLanguage.
        If IsNothing(objOptions) Then objOptions = New Options

        OpenLanguage()
        frmGearTrax.m_blnLoadingOptions = False

    End Sub

    ''' <summary>
    ''' Copies the loaded options into the form's controls and component objects. It assumes
    ''' LoadOptionsGTX_1ST has already created objOptions.
    ''' </summary>
    Sub LoadOptionsGTX_2ND() 'The Form Load Method, does not call this method. Another method must call this method.


        'Different default settings from the original Options property
        frmGearTrax.m_blnLoadingOptions = True
        ' These assignments run while m_blnLoadingOptions is True. The flag is cleared before
        ' chkConstrainInvoluteSketch is set, so that last control is assigned with the flag False.
        chkShowLineofAction.Checked = objOptions.Show_Line_of_Action
        chkShowOverUnderPins.Checked = objOptions.Show_Over_Under_Pins
        chkShowOverUnderPinsSplines.Checked = objOptions.Show_Over_Under_Pins_Splines
        ' The combo boxes receive ToString of each option value. Their displayed text must
        ' therefore match those strings.
        cboLineWeight.Text = objOptions.Line_Weight.ToString
        cboImageQuality.Text = objOptions.Image_Quality.ToString
        cboDecimalPlaces.Text = objOptions.Decimal_Places.ToString
        cboDefaultUnits.Text = objOptions.Default_Units.ToString
        cboInvolutePrecision.Text = objOptions.Involute_Precision.ToString
        txtAssemblyTemplateFile.Text = objOptions.strTemplateFileAssembly
        txtPartTemplateFile.Text = objOptions.strTemplateFilePart

        cboSplineToothThickness.Text = objOptions.Component_Creation_External_Tooth_Thickness.ToString
        cboMajorDiameterEXT.Text = objOptions.Component_Creation_Major_Diameter_Ext.ToString
        cboMinorDiameterEXT.Text = objOptions.Component_Creation_Minor_Diameter_Ext.ToString
        txtSplineSpaceWidth.Text = objOptions.Component_Creation_Internal_Space_Width.ToString
        cboMajorDiameterINT.Text = objOptions.Component_Creation_Major_Diameter_Int.ToString
        cboMinorDiameterINT.Text = objOptions.Component_Creation_Minor_Diameter_Int.ToString
        mnuPROShowAlertReadout.Checked = objOptions.Show_Assembly_Readout

        'Set the Default Units.
        objSpurGear1.Units = objOptions.Default_Units
        ' Every component object gets the same default units. The part colours are applied
        ' afterwards by SetComponentColors.
        objSpurGear2.Units = objOptions.Default_Units
        objSprocket01.Units = objOptions.Default_Units
        objGearBelt01.Units = objOptions.Default_Units
        objPulley01.Units = objOptions.Default_Units
        objWorm01.Units = objOptions.Default_Units
        objBevel01.Units = objOptions.Default_Units
        objBevel02.Units = objOptions.Default_Units
        objSplineEXT.Units = objOptions.Default_Units
        objSplineINT.Units = objOptions.Default_Units
        objCycloidalSet.Units = objOptions.Default_Units
        objEllipticalGear.Units = objOptions.Default_Units
        SetComponentColors()

        cboCADVersion.Text = objOptions.CAD_Version.ToString

        'Resetting the tabs
        UpdateTABs()

        'Set the Tether Graphics Form
        objOptions.Tether_Graphics_Form = objOptions.Tether_Graphics_Form
        ' The tether state is applied to the form first and then mirrored into its check box.
        Tether(objOptions.Tether_Graphics_Form)
        chkTetherGraphicsForm.Checked = objOptions.Tether_Graphics_Form
        mnuPROShowMinimumToothThicknessChecked = objOptions.blnShowMinimumToothThickness
        SetGradientSlider()

        ' Marks the first sizing object as the pinion and the second as the gear on every call.
        objSpurSizingp.blnPinion = True
        objSpurSizingg.blnPinion = False

        cboToothCreation.Text = objOptions.Tooth_Creation.ToString
        ' These two options are forced to False on each load, whatever value the file held.
        objOptions.AllowUserInputTeethMOW = False
        objOptions.BasicDXF = False

        frmGearTrax.m_blnLoadingOptions = False

        chkConstrainInvoluteSketch.Checked = objOptions.Constrain_Involute_Sketch 'New.

        ' These fixed entries are written on every call, after the loading flag has been cleared.
        frmGearTrax.sngNS(1) = 270
        frmGearTrax.sngEW(5) = 90

    End Sub
    ''' <summary>
    ''' Maps the current style onto the parts. The second member of each pair (objSpurGear2,
    ''' objBevel02, objSplineINT) gets Color_Component_2, and every other component gets
    ''' Color_Component_1.
    ''' </summary>
    Private Sub SetComponentColors()
        'This only needs to be called when a new style is loaded or the user click on the reset color
        'to default button. Too much is going on in the background, reduces the load times.

        Dim objStyle As Style = objOptions.Style
        objSpurGear1.Part_Color = objStyle.Color_Component_1
        objSpurGear2.Part_Color = objStyle.Color_Component_2
        objSprocket01.Part_Color = objStyle.Color_Component_1
        objGearBelt01.Part_Color = objStyle.Color_Component_1
        objPulley01.Part_Color = objStyle.Color_Component_1
        objWorm01.Part_Color = objStyle.Color_Component_1
        objBevel01.Part_Color = objStyle.Color_Component_1
        objBevel02.Part_Color = objStyle.Color_Component_2
        objSplineEXT.Part_Color = objStyle.Color_Component_1
        objSplineINT.Part_Color = objStyle.Color_Component_2
        objCycloidalSet.Part_Color = objStyle.Color_Component_1
        objEllipticalGear.Part_Color = objStyle.Color_Component_1

        ' This clears only the local variable. objOptions.Style is unaffected.
        objStyle = Nothing


    End Sub

    ''' <summary>
    ''' Writes only objOptions.Style, not the whole options object, as a SOAP file chosen by the
    ''' user.
    ''' </summary>
    Private Sub SaveColorStyle()

        With frmGearTrax.SaveFileDialog1
            .Title = "Save GearTrax Color Style File"
            .Filter = "GearTrax color style file *.gtxcsf|*.gtxcsf"
            .CheckFileExists = False
            .FilterIndex = 2
            ' This second Title assignment replaces the one set above, so the dialog shows "Save
            ' color style file As".
            .Title = "Save color style file As"
            .InitialDirectory = Path_Options()
            Dim DR As DialogResult = .ShowDialog

            If DR = Windows.Forms.DialogResult.OK Then
                Dim SF As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
                Try
                    ' FileMode.Create overwrites an existing file of the same name. Any failure is
                    ' reported to the user and the style in memory is left unchanged.
                    Using FS As New FileStream(frmGearTrax.SaveFileDialog1.FileName, FileMode.Create)
                        SF.Serialize(FS, objOptions.Style)
                    End Using
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "GearTrax")
                End Try
            End If

        End With

    End Sub

    ''' <summary>
    ''' Replaces objOptions.Style with a style read from a user-chosen .gtxcsf file. The component
    ''' parts are not recoloured here; SetComponentColors does that.
    ''' </summary>
    Private Sub LoadColorStyle()
        With frmGearTrax.OpenFileDialog1
            .CheckFileExists = True
            .ShowReadOnly = False
            .Filter = "*.gtxcsf|*.gtxcsf"
            .FilterIndex = 2
            .Title = "Load GearTrax Color Style File"
            .InitialDirectory = Path_Options()
            .FileName = "*.gtxcsf"
            Dim strFileName As String

            Dim DR As DialogResult = .ShowDialog
            If DR = Windows.Forms.DialogResult.OK Then
                strFileName = .FileName
                If File.Exists(strFileName) Then
                    Try
                        Dim strImportFile As String = .FileName
                        Dim SFO As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
                        ' The binder decides which types the SOAP data is resolved to during
                        ' deserialization.
                        SFO.Binder = New GearTraxFileBinder()
                        ' Open and deserialize errors are caught by this inner block and their
                        ' message is shown. The outer Catch only handles failures while setting up
                        ' the formatter.
                        Try
                            If DetermineIfFileExists(strImportFile) Then
                                ConvertFile(strImportFile)
                                Using FS As New System.IO.FileStream(strImportFile, FileMode.Open)
                                    ' objOptions.Style is replaced only if deserialization
                                    ' succeeds. On an error, the previous style remains.
                                    objOptions.Style = CType(SFO.Deserialize(FS), Style)
                                End Using
                            Else
                                MessageBox.Show("The color style file could not be located. " + strImportFile, "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                            End If

                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "GearTrax")
                        End Try

                    Catch
                        MessageBox.Show("The color style was not imported.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    End Try
                End If

            End If

        End With

        ' The screen is redrawn after every dialog outcome, including Cancel.
        frmGearTrax.picScreen.Refresh()


    End Sub


#Region "Language Options"
    ''' <summary>
    ''' The file name comes from the combo box text. For example, "English" gives
    ''' Path_Options()\Languages\LanguageEnglish.gtxlng. The folder is created by OpenLanguage, not
    ''' here.
    ''' </summary>
    Private Sub SaveLanguage()


        Dim strPath As String = Path_Options() + "\Languages\"
        Dim strImportFile As String = strPath + "Language" + cboLanguages.Text + ".gtxlng"

        Dim SF As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        Try
            Using FS As New FileStream(strImportFile, FileMode.Create)
                SF.Serialize(FS, objOptions.Language)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GearTrax")
        End Try

    End Sub
    ''' <summary>
    ''' Makes sure the user's Languages folder exists and is up to date, then loads the language
    ''' named by objOptions.CurrentLanguage. This requires objOptions to be non-null.
    ''' </summary>
    Private Sub OpenLanguage()
        Dim strPath As String = Path_Options() + "\Languages\"
        Dim strPathApp = Application.StartupPath + "\Documents\Languages"

        'Application Path
        If Directory.Exists(strPath) Then

            'Language exports copied over one file at a time.
            'Compare dates on files and replace if newest in the source folder
            Dim dirSource As New IO.DirectoryInfo(strPathApp)
            ' Each file in the application's Documents\Languages folder is compared with the
            ' user's copy. Subfolders are skipped.
            Dim fInfo As IO.FileSystemInfo
            Dim destinationPath As String
            For Each fInfo In dirSource.GetFileSystemInfos
                destinationPath = IO.Path.Combine(strPath, fInfo.Name)
                If TypeOf fInfo Is IO.FileInfo Then
                    Dim sPathApp = strPath & fInfo.Name
                    Dim fiFileInUse As New System.IO.FileInfo(sPathApp)
                    ' A FileInfo for a missing file reports the earliest possible write time. New
                    ' language files from the application folder are therefore always copied, and
                    ' existing ones only when the source is newer.
                    If fInfo.LastWriteTime > fiFileInUse.LastWriteTime Then
                        IO.File.Copy(fInfo.FullName, destinationPath, True)
                    End If

                End If
            Next
        Else
            'Create new path and copy newest path contents
            Directory.CreateDirectory(strPath)
            ' On first use the folder is seeded from the old options location if it has a
            ' Languages folder. Otherwise it is seeded from the application's own copy.
            Dim strPathLanguagesOld = Path_Options_Old() + "\Languages"
            If Directory.Exists(strPathLanguagesOld) Then
                My.Computer.FileSystem.CopyDirectory(strPathLanguagesOld, strPath, True)
            Else
                My.Computer.FileSystem.CopyDirectory(Application.StartupPath + "\Documents\Languages", strPath, True)
            End If

        End If

        ' For example, CurrentLanguage English gives ...\Languages\LanguageEnglish.gtxlng. The
        ' combo box is set to that name even if the load below fails.
        Dim strImportFile As String = strPath + "Language" + objOptions.CurrentLanguage.ToString + ".gtxlng"
        cboLanguages.Text = objOptions.CurrentLanguage.ToString

        Dim SF As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        SF.Binder = New GearTraxFileBinder()
        Try
            If DetermineIfFileExists(strImportFile) Then
                ConvertFile(strImportFile)
                Using FS As New System.IO.FileStream(strImportFile, FileMode.Open)
                    ' Control labels are reset only after a successful load. On failure the
                    ' previous language object and labels remain.
                    objOptions.Language = CType(SF.Deserialize(FS), LanguageGTX)
                End Using

                'Change the control labels in the main form
                ResetLabelTextALL()

            Else
                MessageBox.Show("The language file could not be located. " + strImportFile, "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message + " " + strImportFile, "GearTrax-OpenLanguage")
        End Try
    End Sub
    ''' <summary>
    ''' Writes objOptions.Language under a Languages subfolder of the folder the user picks, named
    ''' after the combo box text.
    ''' </summary>
    Private Sub ExportLanguage()
        Dim strPath As String
        With frmGearTrax
            Dim resp As System.Windows.Forms.DialogResult = .FolderBrowserDialog1.ShowDialog
            If resp = System.Windows.Forms.DialogResult.OK Then

                strPath = .FolderBrowserDialog1.SelectedPath

                'Set the export path to this folder.
                strPath = strPath + "\Languages\Language" + cboLanguages.Text + ".gtxlng"

                Dim SF As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
                Try
                    ' Creates the Languages subfolder if needed. An existing file of the same name
                    ' is overwritten.
                    Directory.CreateDirectory(Path.GetDirectoryName(strPath))
                    Using FS As New FileStream(strPath, FileMode.Create)
                        SF.Serialize(FS, objOptions.Language)
                    End Using
                    MessageBox.Show(strPath + " has been saved.", "GearTrax", MessageBoxButtons.OK)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "GearTrax")
                End Try
            End If
        End With

    End Sub
    ''' <summary>
    ''' Copies a chosen Language*.gtxlng file into the application's Documents\Languages folder.
    ''' OpenLanguage later copies it to the user folder if it is newer there. Nothing is loaded by
    ''' this method.
    ''' </summary>
    Private Sub ImportLanguage()

        With frmGearTrax
            .OpenFileDialog1.CheckFileExists = True
            .OpenFileDialog1.ShowReadOnly = False
            .OpenFileDialog1.Filter = "Language Language*.gtxlng|Language*.gtxlng"
            .OpenFileDialog1.FilterIndex = 2
            .OpenFileDialog1.Title = "Import Language"
            .OpenFileDialog1.FileName = "Language*.gtxlng"
            Dim resp As System.Windows.Forms.DialogResult = .OpenFileDialog1.ShowDialog
            Dim strImportFile As String
            Dim strImportFileApp As String

            If resp = System.Windows.Forms.DialogResult.OK Then
                strImportFile = .OpenFileDialog1.FileName
                ' The destination keeps the selected file's name without its path, so importing a
                ' file whose name already exists in the application folder needs confirmation.
                strImportFileApp = Application.StartupPath + "\Documents\Languages\" + .OpenFileDialog1.SafeFileName
                If File.Exists(strImportFile) Then
                    Try
                        If File.Exists(strImportFileApp) Then
                            Dim resp2 As System.Windows.Forms.DialogResult = MessageBox.Show("The language file already exists. Click Yes to overwrite the existing file.", _
                            "GearTrax", MessageBoxButtons.YesNoCancel)
                            ' No and Cancel both leave the existing file in place.
                            If resp2 = Windows.Forms.DialogResult.Yes Then
                                File.Copy(strImportFile, strImportFileApp, True)
                            End If
                        Else
                            File.Copy(strImportFile, strImportFileApp, True)
                        End If
                    Catch
                        ' Any copy failure, such as no write access to the application folder,
                        ' ends here with a generic message.
                        MessageBox.Show("The language was not imported.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    End Try
                End If
            End If
        End With

    End Sub


#End Region
    Private Sub RegistrationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RegistrationToolStripMenuItem.Click
        ' The flag is set before the modal dialog opens, so the registration form can read it
        ' while it is shown.
        frmGearTrax.blnLoadingRegistrationFromMenu = True
        frmRegistration.ShowDialog()
    End Sub

End Class
