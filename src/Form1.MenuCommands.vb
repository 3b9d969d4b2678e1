' Handles the main form's menu commands, its window moves and resizes, and the setup of the spline
' tolerance boxes. The three data-file menus pick an assembly position from
' tabGearTraxSelectedIndex and pass it to CreateDataFile. CreateDataFile reads the shown
' properties of a component and its parent by reflection into a grid of string rows, then writes
' that grid to Excel, a text table or a CSV file. Resize and ResizeEnd pin the side buttons near
' the right edge, and they and Move call Tether so the graphics form follows this one.
' RebuildSplineBoxes reconfigures the spline combo and value boxes for the standard held by
' objSplineEXT.
Option Explicit On
Imports System.IO
Imports System.Drawing.Bitmap
Imports System.Drawing.Printing
Imports System.Drawing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills the four class combo boxes for the standard on objSplineEXT and sets the property
    ''' name each box and value box is given. Only the external spline's Standard is consulted; the
    ''' internal boxes are rebuilt to match it.
    ''' </summary>
    Private Sub RebuildSplineBoxes()

        ' All four boxes are made editable first, so only the DIN and SAE branches below leave
        ' them read-only; without this reset a lock set for DIN would persist after switching to
        ' JIS or ANSI.
        txtAddModCoefEXT.IsReadOnly = False
        txtAddModCoefINT.IsReadOnly = False
        txtModificationEXT.IsReadOnly = False
        txtModificationINT.IsReadOnly = False

        Select Case objSplineEXT.Standard
            Case SplineInherit.InternationalStandard.JIS_B_1603
                ' Each branch clears a list before filling it, so calling this again for the same
                ' standard does not duplicate entries.
                cboClassINT.PropertyName = "Tolerance_Class_JIS"
                cboClassINT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineInternal.enumTolerance_ClassJIS))
                    cboClassINT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                cboClassEXT.PropertyName = "Tolerance_Class_JIS"
                cboClassEXT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineExternal.enumTolerance_ClassJIS))
                    cboClassEXT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                cboFitClassINT.PropertyName = "Spline_Fit_Class_JIS"
                cboFitClassINT.Items.Clear()
                ' The internal fit class offers the single entry "H" rather than an enum list.
                cboFitClassINT.Items.Add("H", Nothing, Nothing, Nothing)
                cboFitClassEXT.PropertyName = "intClassFitJIS"
                cboFitClassEXT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClassJIS))
                    cboFitClassEXT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                lblSplineToleranceClass.Text = "Tolerance Class:"
                lblSplineFitClass.Text = "Fit Class:"
                txtAee.PropertyName = "H"
                txtAeiE.PropertyName = "TotalTolerance_um"
                txtAei.PropertyName = "MinEffectiveClearance_um"
                txtAse.PropertyName = "As_um"
                txtAseE.PropertyName = "TotalToleranceJIS_um"
                txtAsi.PropertyName = "MinEffectiveClearance_um"

            ' DIN 5480 and DIN 5482 share one setup: numeric grades instead of enum classes, and
            ' deviation positions in place of fit classes.
            Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
                cboClassINT.PropertyName = "Tolerance_Grade"
                cboClassINT.Items.Clear()
                ' Fills the grade list with the nine strings "4" through "12", added as text
                ' rather than enum values.
                For nn As Short = 4 To 12
                    cboClassINT.Items.Add(nn.ToString, Nothing, Nothing, Nothing)
                Next
                cboClassEXT.PropertyName = "Tolerance_Grade"
                cboClassEXT.Items.Clear()
                For nn As Short = 4 To 12
                    cboClassEXT.Items.Add(nn.ToString, Nothing, Nothing, Nothing)
                Next
                cboFitClassINT.PropertyName = "Deviation"
                cboFitClassINT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineInternal.enmTolerance_Position))
                    cboFitClassINT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                cboFitClassEXT.PropertyName = "Deviation"
                cboFitClassEXT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineExternal.enmTolerance_Position))
                    cboFitClassEXT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                lblSplineToleranceClass.Text = "Tolerance Grade:"
                lblSplineFitClass.Text = "Deviation:"
                txtAee.PropertyName = "Tact_um"
                txtAeiE.PropertyName = "Teff_um"
                txtAei.PropertyName = "Ae_um"
                txtAse.PropertyName = "As_um"
                txtAseE.PropertyName = "Teff_um"
                txtAsi.PropertyName = "Tact_um"
                ' Under DIN the addendum modification coefficient and modification boxes become
                ' read-only.
                txtAddModCoefEXT.IsReadOnly = True
                txtAddModCoefINT.IsReadOnly = True
                txtModificationEXT.IsReadOnly = True
                txtModificationINT.IsReadOnly = True

            ' This branch sets no PropertyName on txtAee through txtAsi, so those boxes keep
            ' whatever names the previously selected standard gave them.
            Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                cboClassINT.PropertyName = "Tolerance_Class"
                cboClassINT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineInternal.enumTolerance_Class))
                    cboClassINT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                cboClassEXT.PropertyName = "Tolerance_Class"
                cboClassEXT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineExternal.enumTolerance_Class))
                    cboClassEXT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                cboFitClassINT.PropertyName = "Spline_INT_Fit_Class_ANSI"
                cboFitClassINT.Items.Clear()
                cboFitClassINT.Items.Add("H", Nothing, Nothing, Nothing)
                cboFitClassEXT.PropertyName = "intClassFitANSI"
                cboFitClassEXT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClass))
                    cboFitClassEXT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                lblSplineToleranceClass.Text = "Tolerance Class:"
                lblSplineFitClass.Text = "Fit Class:"

            Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                cboClassINT.PropertyName = "Tolerance_Class"
                cboClassINT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineInternal.enumTolerance_Class))
                    cboClassINT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                cboClassEXT.PropertyName = "Tolerance_Class"
                cboClassEXT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineExternal.enumTolerance_Class))
                    cboClassEXT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                cboFitClassINT.PropertyName = "Spline_INT_Fit_Class_ANSI"
                cboFitClassINT.Items.Clear()
                cboFitClassINT.Items.Add("H", Nothing, Nothing, Nothing)
                cboFitClassEXT.PropertyName = "intClassFitANSI"
                cboFitClassEXT.Items.Clear()
                For Each enm In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClass))
                    cboFitClassEXT.Items.Add(enm, Nothing, Nothing, Nothing)
                Next
                lblSplineToleranceClass.Text = "Tolerance Class:"
                lblSplineFitClass.Text = "Fit Class:"
                txtAee.PropertyName = "H"
                txtAeiE.PropertyName = "TotalTolerance_um"
                txtAei.PropertyName = "MinEffectiveClearance_um"
                txtAse.PropertyName = "As_um"
                ' Unlike the JIS branch, txtAseE here uses TotalTolerance_um rather than
                ' TotalToleranceJIS_um.
                txtAseE.PropertyName = "TotalTolerance_um"
                txtAsi.PropertyName = "MinEffectiveClearance_um"
            ' SAE leaves all four lists empty and does not touch any PropertyName, so the combo
            ' boxes keep the names from the previous standard but offer no choices.
            Case SplineInherit.InternationalStandard.SAE
                cboClassINT.Items.Clear()
                cboClassEXT.Items.Clear()
                cboFitClassINT.Items.Clear()
                cboFitClassEXT.Items.Clear()
                lblSplineToleranceClass.Text = "Tolerance Class:"
                lblSplineFitClass.Text = "Fit Class:"
                txtAddModCoefEXT.IsReadOnly = True
                txtAddModCoefINT.IsReadOnly = True
                txtModificationEXT.IsReadOnly = True
                txtModificationINT.IsReadOnly = True
        End Select
    End Sub

    Private Sub Text1_GotFocus(sender As Object, e As System.EventArgs) Handles Text1.GotFocus

        ' The starting text is stored before any early exit, so it is recorded on every focus
        ' regardless of which control was active.
        myTextAtStart = Text1.Text

        ' When the active control is one of these five kinds, the box keeps its current colour.
        If TypeOf objActiveControl Is LabelKC Then Exit Sub
        If TypeOf objActiveControl Is ButtonTxtKC Then Exit Sub
        If TypeOf objActiveControl Is CheckBoxKC Then Exit Sub
        If TypeOf objActiveControl Is SideButtonKC Then Exit Sub
        If TypeOf objActiveControl Is TabsKC Then Exit Sub

        ' Editable boxes take the mouse-over colour from the options; read-only boxes are shown
        ' light grey.
        If Text1.ReadOnly = False Then
            Text1.BackColor = objOptions.Style.Color_Mouse_Over
        Else
            Text1.BackColor = Color.LightGray
        End If

    End Sub

    ''' <summary>
    ''' Last known Left and Top of the form; both start at zero, so the first Move with a nonzero
    ''' position always tethers.
    ''' </summary>
    Private bi, bj As Int16
    Private Sub Form1_Move(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Move
        ' With tethering on, focus is handed to the graphics form on every move event.
        If objOptions.Tether_Graphics_Form = True Then
            frmGearTrax.Focus()
        End If

        ' Tether runs only when the position actually changed. For example, moving from (100, 50)
        ' to (100, 60) differs in Top, so bj becomes 60 and the graphics form is re-tethered.
        If Not bi = Me.Left OrElse Not bj = Me.Top Then
            bi = CShort(Me.Left)
            bj = CShort(Me.Top)
            Call Tether(objOptions.Tether_Graphics_Form)
        End If

    End Sub

    Private Sub Form1_ResizeEnd(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.ResizeEnd
        ' The buttons are repositioned before tethering, as in Form1_Resize.
        Call ResetButtonLefts()
        Call Tether(objOptions.Tether_Graphics_Form)
    End Sub

    ''' <summary>
    ''' Places the title at half the form width and every side button 18 pixels in from the right
    ''' edge. For a form 800 wide, the title Left is 400 and each button Left is 782.
    ''' </summary>
    Private Sub ResetButtonLefts()

        lblFormTitle.Left = CShort(Me.Width / 2)
        Dim intDistFromRight As Short = 18

        btnCADspur.Left = CShort(Me.Width - intDistFromRight)
        btnPlanetSpur.Left = CShort(Me.Width - intDistFromRight)
        btnHubSpur.Left = CShort(Me.Width - intDistFromRight)
        btnBalanceSpur.Left = CShort(Me.Width - intDistFromRight)
        btnInspectSpur.Left = CShort(Me.Width - intDistFromRight)
        btnSizingSpur.Left = CShort(Me.Width - intDistFromRight)
        btnOptionsSpur.Left = CShort(Me.Width - intDistFromRight)

        btnCADbevel.Left = CShort(Me.Width - intDistFromRight)
        btnHubBevel.Left = CShort(Me.Width - intDistFromRight)
        btnInspectBevel.Left = CShort(Me.Width - intDistFromRight)
        btnCrowningBevel.Left = CShort(Me.Width - intDistFromRight)
        btnHuntingBevel.Left = CShort(Me.Width - intDistFromRight)

        btnCADsprocket.Left = CShort(Me.Width - intDistFromRight)
        btnHubSprocket.Left = CShort(Me.Width - intDistFromRight)

        btnCADGearBelt.Left = CShort(Me.Width - intDistFromRight)
        btnHubGearBelt.Left = CShort(Me.Width - intDistFromRight)
        btnCADBeltPulley.Left = CShort(Me.Width - intDistFromRight)
        btnHubBeltPulley.Left = CShort(Me.Width - intDistFromRight)

        btnCADWormGearSet.Left = CShort(Me.Width - intDistFromRight)
        btnHubWormGearSet.Left = CShort(Me.Width - intDistFromRight)
        btnInspectWormGearSet.Left = CShort(Me.Width - intDistFromRight)
        btnOptionsWormGearSet.Left = CShort(Me.Width - intDistFromRight)

        btnCADspline.Left = CShort(Me.Width - intDistFromRight)
        btnInspectSpline.Left = CShort(Me.Width - intDistFromRight)
        btnChartSpline.Left = CShort(Me.Width - intDistFromRight)
        btnOptionsSpline.Left = CShort(Me.Width - intDistFromRight)

        btnCADcycloidal.Left = CShort(Me.Width - intDistFromRight)
        btnCADelliptical.Left = CShort(Me.Width - intDistFromRight)

    End Sub

    Private Sub Form1_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        ' The graphics form is shown again on any resize that does not minimize this form;
        ' minimizing leaves its visibility unchanged.
        If WindowState <> FormWindowState.Minimized Then
            frmGearTrax.Visible = True
        End If

        Call ResetButtonLefts()
        Call Tether(objOptions.Tether_Graphics_Form)

    End Sub

    Private Sub mnuCreateTextFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateTextFile.Click

        ' Tab index chooses the assembly position: 0 spur, 1 bevel, 2 sprocket, 3 gear belt, 4
        ' pulley, 5 worm, 6 spline, 7 cycloidal, 8 elliptical. The CSV and Excel menus repeat this
        ' mapping, so a change to one must be made in all three.
        Select Case tabGearTraxSelectedIndex
            Case 0
                ' While spur sizing is active the sizing object writes its own file, and
                ' objAPSpurGear2 is not used.
                If blnSpurActiveSizing = True Then
                    objSpurSizingp.CreateDataFile(DataFileType.Text)
                Else
                    CreateDataFile(DataFileType.Text, objAPSpurGear2)
                End If
            Case 1
                CreateDataFile(DataFileType.Text, objAPBevel02)
            Case 2
                CreateDataFile(DataFileType.Text, objAPSprocket01)
            Case 3
                CreateDataFile(DataFileType.Text, objAPGearBelt01)
            Case 4
                CreateDataFile(DataFileType.Text, objAPPulley01)
            Case 5
                CreateDataFile(DataFileType.Text, objAPWorm01)
            Case 6
                CreateDataFile(DataFileType.Text, objAPSplineINT)
            Case 7
                CreateDataFile(DataFileType.Text, objAPCycloidal)
            Case 8
                CreateDataFile(DataFileType.Text, objAPElliptical1)
        End Select

    End Sub

    ''' <summary>
    ''' Writes the data sheet of the component at objAP, beside its mate's (the pinion of a gear pair),
    ''' as Excel, a text table or a CSV. The rows are the properties the property grid shows (public,
    ''' browsable, plain values), grouped under their category in the grid's order. Files go beside the
    ''' saved assembly, or beside the program while it is not saved, named after the assembly.
    ''' </summary>
    Public Sub CreateDataFile(ByVal FileType As DataFileType, ByVal objAP As AssyPosition)
        ' The parent is added before the component, so it fills the first value column and the
        ' component the second; either may be absent.
        Dim colObjects As New List(Of Object)
        If objAP.objComponentParent IsNot Nothing Then colObjects.Add(objAP.objComponentParent)
        If objAP.objComponent IsNot Nothing Then colObjects.Add(objAP.objComponent)
        ' With neither object present nothing is written, and the culture has not yet been
        ' changed.
        If colObjects.Count = 0 Then Exit Sub

        Dim CultureInfo As System.Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' From here until the restore at the end, key sorting, Convert.ToString of numbers and the
        ' date lines follow en-US rules, so a decimal comes out as 12.5 whatever the user's
        ' regional settings.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US", False)

        ' Category and name of every property shown by any of the objects, in the grid's order.
        Dim colProps As New SortedDictionary(Of String, String)
        For Each o As Object In colObjects
            For Each p As Reflection.PropertyInfo In o.GetType.GetProperties
                Dim pType As Type = p.PropertyType
                ' Only readable, non-indexed properties of primitive, enum, String or Decimal type
                ' qualify; object-valued properties are skipped.
                If p.CanRead AndAlso p.GetIndexParameters.Length = 0 AndAlso (pType.IsPrimitive OrElse pType.IsEnum OrElse pType Is GetType(String) OrElse pType Is GetType(Decimal)) Then
                    Dim attBrowsable As BrowsableAttribute = Attribute.GetCustomAttribute(p, GetType(BrowsableAttribute))
                    Dim attCategory As CategoryAttribute = Attribute.GetCustomAttribute(p, GetType(CategoryAttribute))
                    ' A property with no Browsable attribute counts as shown; only an explicit
                    ' Browsable(False) hides it.
                    If attBrowsable Is Nothing OrElse attBrowsable.Browsable Then
                        Dim strCategory As String = If(attCategory Is Nothing, "Misc", attCategory.Category)
                        ' Keying on category plus tab plus name merges properties the two objects
                        ' share. If both expose Teeth under Geometry, the single key
                        ' "Geometry<tab>Teeth" yields one row with a cell for each object.
                        colProps(strCategory & vbTab & p.Name) = p.Name
                    End If
                End If
            Next
        Next

        ' Row 0 is the header; a category heading row has empty value cells.
        Dim colRows As New List(Of String())
        ' VB arrays are sized by upper bound, so each row has Count + 1 cells: the label in cell 0
        ' and one per object.
        Dim strHeader(colObjects.Count) As String
        strHeader(0) = "TERM"
        For i As Integer = 0 To colObjects.Count - 1
            ' Column headings are each object's strName, read through late binding.
            strHeader(i + 1) = colObjects(i).strName
        Next
        colRows.Add(strHeader)
        Dim strLastCategory As String = Nothing
        For Each kv As KeyValuePair(Of String, String) In colProps
            Dim strCategory As String = Split(kv.Key, vbTab)(0)
            ' Keys come out sorted, so all keys of one category are adjacent and a heading row is
            ' emitted once per category, upper-cased, with its value cells left as Nothing.
            If strCategory <> strLastCategory Then
                Dim strHeading(colObjects.Count) As String
                strHeading(0) = strCategory.ToUpper
                colRows.Add(strHeading)
                strLastCategory = strCategory
            End If
            Dim strRow(colObjects.Count) As String
            ' Underscores in property names are shown as spaces, so Face_Width becomes "Face
            ' Width".
            strRow(0) = Replace(kv.Value, "_", " ")
            For i As Integer = 0 To colObjects.Count - 1
                ' A value that cannot be worked out for this design is left empty.
                Try
                    ' The property is looked up again by name on each object, because the row may
                    ' have come from only one of them; an object without it leaves its cell empty.
                    Dim p As Reflection.PropertyInfo = colObjects(i).GetType.GetProperty(kv.Value, Type.EmptyTypes)
                    If p IsNot Nothing Then strRow(i + 1) = Convert.ToString(p.GetValue(colObjects(i)))
                Catch ex As Exception
                End Try
            Next
            colRows.Add(strRow)
        Next

        ' An assembly that was never saved has no folder (strAssyPath is empty).
        Dim strShortName As String = objAssemblyGearTeq.strSimpleAssyName
        Dim strFile As String
        ' strAssyPath is appended directly to the name, so a saved path is expected to end with
        ' its separator; the startup path gets a backslash added here.
        If objAssemblyGearTeq.strAssyPath = "" Then
            strFile = Application.StartupPath & "\" & strShortName
        Else
            strFile = objAssemblyGearTeq.strAssyPath & strShortName
        End If

        Select Case FileType
            Case DataFileType.Excel
                Try
                    ' Excel is driven through late-bound COM; any failure from creating the
                    ' application onward shows the same message and writes nothing.
                    Dim objExcel As Object = CreateObject("Excel.Application")
                    objExcel.Workbooks.Add()
                    ' The rows are copied into one two-dimensional array so the whole sheet is set
                    ' in a single Range assignment. With two objects and 40 rows the array is (39,
                    ' 2) and the range is "A1:C40".
                    Dim strX(colRows.Count - 1, colObjects.Count) As Object
                    For r As Integer = 0 To colRows.Count - 1
                        For c As Integer = 0 To colObjects.Count
                            strX(r, c) = colRows(r)(c)
                        Next
                    Next
                    objExcel.Range("A1:" & Chr(Asc("A") + colObjects.Count) & colRows.Count).Value = strX
                    objExcel.Visible = True
                Catch ex As Exception
                    MessageBox.Show("Excel is not available on this computer.", "GearTrax", MessageBoxButtons.OK)
                End Try

            Case DataFileType.Text, DataFileType.CSV
                ' Excel output has no file on disk; only these two types append an extension to
                ' strFile, which then names an existing file to overwrite if present.
                If FileType = DataFileType.Text Then strFile &= ".txt" Else strFile &= ".csv"
                ' Each column is as wide as its longest cell plus 2. A column holding "TERM" and
                ' "Number of Teeth" (15 characters) gets width 17, so "TERM" is followed by 13
                ' spaces.
                Dim intWidth(colObjects.Count) As Integer
                For Each strRow As String() In colRows
                    For c As Integer = 0 To colObjects.Count
                        intWidth(c) = Math.Max(intWidth(c), Len(strRow(c)) + 2)
                    Next
                Next
                Using sw As New System.IO.StreamWriter(strFile)
                    If FileType = DataFileType.Text Then
                        ' Only the text table gets the name and date header lines; the CSV starts
                        ' directly with the header row.
                        sw.WriteLine("Name: " & strShortName)
                        sw.WriteLine("Date: " & Date.Now.ToLongDateString & " " & Date.Now.ToLongTimeString)
                        sw.WriteLine()
                    End If
                    For Each strRow As String() In colRows
                        Dim strLine As String = ""
                        For c As Integer = 0 To colObjects.Count
                            If FileType = DataFileType.Text Then
                                ' Text cells are each preceded by a bar and padded to the column
                                ' width; the closing bar is added when the line is written.
                                strLine &= "|" & strRow(c) & Space(intWidth(c) - Len(strRow(c)))
                            Else
                                ' Every CSV cell is quoted with inner quotes doubled, so a"b
                                ' becomes "a""b" and a comma inside a value does not split the
                                ' cell.
                                strLine &= If(c = 0, "", ",") & Chr(34) & Replace(strRow(c), Chr(34), Chr(34) & Chr(34)) & Chr(34)
                            End If
                        Next
                        sw.WriteLine(strLine & If(FileType = DataFileType.Text, "|", ""))
                    Next
                End Using
                ' The file is written before Notepad is asked to show it; a failure to start Notepad is ignored.
                Try
                    Shell("notepad.exe " & Chr(34) & strFile & Chr(34), AppWinStyle.NormalFocus)
                Catch ex As Exception
                End Try
        End Select

        ' Restores the culture saved at the start, so later UI formatting returns to the user's
        ' settings.
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
    End Sub

    Private Sub mnuCreateCSVFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateCSVFile.Click

        ' Same tab mapping as mnuCreateTextFile_Click, writing CSV instead.
        Select Case tabGearTraxSelectedIndex
            Case 0
                If blnSpurActiveSizing = True Then
                    objSpurSizingp.CreateDataFile(DataFileType.CSV)
                Else
                    CreateDataFile(DataFileType.CSV, objAPSpurGear2)
                End If
            Case 1
                CreateDataFile(DataFileType.CSV, objAPBevel02)
            Case 2
                CreateDataFile(DataFileType.CSV, objAPSprocket01)
            Case 3
                CreateDataFile(DataFileType.CSV, objAPGearBelt01)
            Case 4
                CreateDataFile(DataFileType.CSV, objAPPulley01)
            Case 5
                CreateDataFile(DataFileType.CSV, objAPWorm01)
            Case 6
                CreateDataFile(DataFileType.CSV, objAPSplineINT)
            Case 7
                CreateDataFile(DataFileType.CSV, objAPCycloidal)
            Case 8
                CreateDataFile(DataFileType.CSV, objAPElliptical1)
        End Select

    End Sub

    ''' <summary>
    ''' Only flips the check mark; whatever reads the reversed direction reads
    ''' mnuToolsReverseAnimationDirection.Checked.
    ''' </summary>
    Private Sub mnuToolsReverseAnimationDirection_Click_1(sender As Object, e As EventArgs) Handles mnuToolsReverseAnimationDirection.Click

        If mnuToolsReverseAnimationDirection.Checked = True Then
            mnuToolsReverseAnimationDirection.Checked = False
        Else
            mnuToolsReverseAnimationDirection.Checked = True
        End If

    End Sub

    Private Sub mnuToolsOpenInstallFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsOpenInstallFolder.Click
        ' Opens a file-explorer window on the folder the program started from.
        System.Diagnostics.Process.Start("explorer.exe", Application.StartupPath)
    End Sub

    Private Sub AboutGearTraxToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AboutGearTraxToolStripMenuItem.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub mnuHelpHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpHelp.Click

        ' The help file is expected in a Documents folder under the startup folder; a missing file
        ' is reported with its full path instead of attempting a launch.
        Dim FileName As String = Application.StartupPath & "\Documents\GearTraxHelp.chm"
        If IO.File.Exists(FileName) Then
            Try
                ' A failed launch of the help file is reported to the user.
                System.Diagnostics.Process.Start(FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "GearTrax", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " & FileName & " could not be located.", "GearTrax", MessageBoxButtons.OK)
        End If

    End Sub

    Private Sub mnuHelpGearTraxManual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpGearTraxManual.Click

        Dim FileName As String = Application.StartupPath & "\Documents\GearTraxManual.pdf"
        If IO.File.Exists(FileName) Then
            Try
                System.Diagnostics.Process.Start(FileName)
            Catch ex As Exception
                ' A failed launch of the manual is reported as a missing PDF viewer, whatever the
                ' actual error.
                MessageBox.Show("The GearTraxManual.pdf requires Adobe Acrobat.", "GearTrax", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " & Application.StartupPath & "\Documents\GearTraxManual.pdf" & " could not be located.", "GearTrax", MessageBoxButtons.OK)
        End If

    End Sub

    Private Sub mnuFileCaptureToClipboard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileCaptureToClipboard.Click
        Call CaptureForm1()
        ' m_Image is the bitmap CaptureForm1 has just replaced.
        Clipboard.SetDataObject(m_Image)
        MessageBox.Show("The image was saved to the clipboard.", "GearTrax - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Copies the form's pixels into m_Image. The menu strip is hidden first so it does not appear
    ''' in the picture.
    ''' </summary>
    Private Sub CaptureForm1()

        MenuStrip1.Visible = False
        exitFlag = False
        ' A half-second pause lets the form repaint without the menu before its pixels are copied.
        Pause(500)

        Using sourceGraphics As Graphics = CreateGraphics()

            ' The bitmap is created compatible with the form's graphics and sized to the whole
            ' form.
            Dim destinationBitmap As Bitmap = New Bitmap(Width, Height, sourceGraphics)

            Using destinationGraphics As Graphics = Graphics.FromImage(destinationBitmap)
                Dim sourceDeviceContext As IntPtr = sourceGraphics.GetHdc()
                Dim destinationDeviceContext As IntPtr = destinationGraphics.GetHdc()

                ' Copies the Width by Height block from the form's device context into the
                ' bitmap's.
                GDI32.BitBlt(destinationDeviceContext, 0, 0, Width, Height, sourceDeviceContext, 0, 0, &HCC0020)

                ' Both device contexts are released before the bitmap is cloned, since a Graphics
                ' object cannot be used while its HDC is held.
                sourceGraphics.ReleaseHdc(sourceDeviceContext)
                destinationGraphics.ReleaseHdc(destinationDeviceContext)

                ' The previous capture is disposed before the field is overwritten; the clone
                ' outlives the disposal of destinationBitmap below.
                If m_Image IsNot Nothing Then m_Image.Dispose()
                m_Image = CType(destinationBitmap.Clone(), Bitmap)

                sourceGraphics.Dispose()
                destinationGraphics.Dispose()
            End Using
            destinationBitmap.Dispose()
        End Using

    End Sub

    Private Sub mnuFileConvertLegacyGearTrax_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileConvertLegacyGearTrax.Click

        With frmGearTrax

            ' The busy cursor and blnRedraw = False cover the whole dialog and file load; both the
            ' cancel path and the normal path restore them.
            objGearTeq.Cursor = Cursors.AppStarting

            .blnRedraw = False
            .OpenFileDialog1.CheckFileExists = True
            .OpenFileDialog1.ShowReadOnly = False
            .OpenFileDialog1.Filter = "GearTrax File *.gtx|*.gtx"
            .OpenFileDialog1.FilterIndex = 2
            .OpenFileDialog1.Title = "Open GearTrax File"

            ' Only a confirmed choice loads the file; cancelling returns after restoring redraw
            ' and cursor.
            If .OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Call OpenGearTraxFile(.OpenFileDialog1.FileName)
            Else
                .blnRedraw = True
                objGearTeq.Cursor = Cursors.Arrow
                Exit Sub
            End If

            .blnRedraw = True
            objGearTeq.Cursor = Cursors.Arrow
        End With

    End Sub

    Private Sub mnuViewRedrawFitAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewRedrawFitAll.Click

        ' With no positions in the assembly there is nothing to fit, so view settings are left as
        ' they are.
        If objAssemblyGearTeq.colAssyPositions.Count = 0 Then Exit Sub

        ' The mate compensation angle of the position at index 1 is cleared as part of the reset.
        Dim objAssyPosition As AssyPosition = objAssemblyGearTeq.colAssyPositions(1)
        objAssyPosition.sngMateCompensateAngle = 0

        Dim myForm As frmGearTrax = frmGearTrax
        With myForm
            ' View state is stored per tab, so only the current tab's scale, origin and pan are
            ' reset.
            .cI(tabGearTraxSelectedIndex) = 1
            ' The origin goes to the centre of picScreen; a 600 by 400 picture box puts it at
            ' (300, 200).
            .sngZeroX(tabGearTraxSelectedIndex) = CSng(.picScreen.Width / 2)
            .sngZeroY(tabGearTraxSelectedIndex) = CSng(.picScreen.Height / 2)
            .sngNS(tabGearTraxSelectedIndex) = 0
            .sngEW(tabGearTraxSelectedIndex) = 0
            ' Fit-to-view runs after the reset so it starts from the centred, unpanned origin.
            .subZoomToFit()
            If .picScreen IsNot Nothing Then .picScreen.Refresh()
        End With

    End Sub

    Private Sub mnuToolsCreateXYExcel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsCreateXYExcel.Click

        ' XY output exists only in PRO mode; this Excel call passes an empty name while the text
        ' and CSV calls pass the component's name.
        If PROMode Then frmGearTrax.CreateInvoluteXYFile(FileType.Excel, objActiveComponent, True, "")

    End Sub

    Private Sub mnuToolsCreateXYText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsCreateXYText.Click

        If PROMode Then
            frmGearTrax.CreateInvoluteXYFile(FileType.Text, objActiveComponent, True, objActiveComponent.strname)
        End If

    End Sub

    Private Sub mnuToolsCreateXYCSV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsCreateXYCSV.Click

        If PROMode Then frmGearTrax.CreateInvoluteXYFile(FileType.CSV, objActiveComponent, True, objActiveComponent.strname)

    End Sub

    Private Sub mnuToolsCreateXYZSurfaceFileText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsCreateXYZSurfaceFileText.Click
        ' Always asks for the text form of the surface file.
        CreateXYZSurfaceFile((FileType.Text))
    End Sub

    Private Sub mnuCreateExcelFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateExcelFile.Click

        ' Same tab mapping as mnuCreateTextFile_Click, sending the sheet to Excel.
        Select Case tabGearTraxSelectedIndex
            Case 0
                If blnSpurActiveSizing = True Then
                    objSpurSizingp.CreateDataFile(DataFileType.Excel)
                Else
                    CreateDataFile(DataFileType.Excel, objAPSpurGear2)
                End If
            Case 1
                CreateDataFile(DataFileType.Excel, objAPBevel02)
            Case 2
                CreateDataFile(DataFileType.Excel, objAPSprocket01)
            Case 3
                CreateDataFile(DataFileType.Excel, objAPGearBelt01)
            Case 4
                CreateDataFile(DataFileType.Excel, objAPPulley01)
            Case 5
                CreateDataFile(DataFileType.Excel, objAPWorm01)
            Case 6
                CreateDataFile(DataFileType.Excel, objAPSplineINT)
            Case 7
                CreateDataFile(DataFileType.Excel, objAPCycloidal)
            Case 8
                CreateDataFile(DataFileType.Excel, objAPElliptical1)
        End Select

    End Sub

    Private Sub mnuPROShowAlertReadout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPROShowAlertReadout.Click

        ' The option mirrors the menu's check state as it stands when the handler runs.
        If mnuPROShowAlertReadout.Checked Then
            objOptions.Show_Assembly_Readout = True
        Else
            objOptions.Show_Assembly_Readout = False
        End If
        ' The option is saved at once and the graphics repainted so the readout appears or
        ' disappears immediately.
        Call SaveOptionsGTX()
        frmGearTrax.picScreen.Refresh()

    End Sub

    ''' <summary>
    ''' Opens the model editor modally; control returns here only after it closes.
    ''' </summary>
    Private Sub mnuPROEditModel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        frmCadEditModelsGTX.ShowDialog()
    End Sub

    Private Sub mnuOpenLegacyBySWPart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenLegacyBySWPart.Click
        ' UpdateTABs runs after linking so the tabs reflect whatever the link loaded.
        LinkLegacyGTX(False)
        Call UpdateTABs()
    End Sub

    Private Sub mnuOpenBySWPart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenBySWPart.Click
        ' The ID returned by LinkGTX is stored on the graphics form before the tabs are refreshed.
        frmGearTrax.LinkedID = LinkGTX()
        Call UpdateTABs()
    End Sub

    ''' <summary>
    ''' Each recent-file item holds the full path as its text.
    ''' </summary>
    Private Sub mnuNewRecentFilesItem0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewRecentFilesItem0.Click

        Dim str As String = mnuNewRecentFilesItem0.Text
        ' Only paths whose last three characters are gtx, compared case-insensitively, are opened,
        ' so "D:\Work\Pump.GTX" qualifies.
        If Strings.Right(str, 3).ToLower = "gtx" Then
            OpenAssembly(str)
        End If
        ' The path is added to the recent list whether or not it was opened.
        objOptions.AddRecentFile(str)

    End Sub

    Private Sub mnuNewRecentFilesItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewRecentFilesItem1.Click

        ' Same behaviour as item 0, for the second entry.
        Dim str As String = mnuNewRecentFilesItem1.Text
        If Strings.Right(str, 3).ToLower = "gtx" Then
            OpenAssembly(str)
        End If
        objOptions.AddRecentFile(str)

    End Sub

    Private Sub mnuNewRecentFilesItem2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewRecentFilesItem2.Click

        ' Same behaviour as item 0, for the third entry.
        Dim str As String = mnuNewRecentFilesItem2.Text
        If Strings.Right(str, 3).ToLower = "gtx" Then
            OpenAssembly(str)
        End If
        objOptions.AddRecentFile(str)

    End Sub

    Private Sub mnuNewRecentFilesItem3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewRecentFilesItem3.Click

        ' Same behaviour as item 0, for the fourth entry.
        Dim str As String = mnuNewRecentFilesItem3.Text
        If Strings.Right(str, 3).ToLower = "gtx" Then
            Call OpenAssembly(str)
        End If
        objOptions.AddRecentFile(str)

    End Sub

    Private Sub mnuNewRecentFilesItem4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewRecentFilesItem4.Click

        ' Same behaviour as item 0, for the fifth entry.
        Dim str As String = mnuNewRecentFilesItem4.Text
        If Strings.Right(str, 3).ToLower = "gtx" Then
            Call OpenAssembly(str)
        End If
        objOptions.AddRecentFile(str)

    End Sub

    Private Sub mnuNewRecentFilesItem5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewRecentFilesItem5.Click

        ' Same behaviour as item 0, for the sixth entry.
        Dim str As String = mnuNewRecentFilesItem5.Text
        If Strings.Right(str, 3).ToLower = "gtx" Then
            Call OpenAssembly(str)
        End If
        objOptions.AddRecentFile(str)

    End Sub

End Class
