' Exports one gear or spline tooth profile as 2D points to an Excel range, a text file, a full DXF
' drawing, a minimal DXF drawing or a CSV file. The method first picks the component: from the
' selected tab and a Yes/No prompt, or, for the DXF types, from the object passed in. It then
' checks quality settings and pulls the profile as a flat X,Y array. That array is copied into an
' n-by-3 Single table with Z set to 0, and the requested file type is written from that table. It
' reads shared state from DefaultGTX, Default1.objOptions and SaveFileDialog1 on the form.
Option Strict Off
Option Explicit On

Imports System.Diagnostics.Process
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.InteropServices

Partial Public Class frmGearTrax
    Inherits System.Windows.Forms.Form
#Region " Functions for creating solidworks files electronically "
    ''' <summary>
    ''' myFT picks the output format. objCom is used as passed only for DXF and DXF_Simple, or for
    ''' tab 3; otherwise the tab selection replaces it. blnARCS chooses one three-point arc per
    ''' point triple instead of two lines. A non-empty strDXFName both switches the
    ''' spline/elliptical data source to myDB(True) and becomes the save dialog's default file name.
    ''' </summary>
    Public Sub CreateInvoluteXYFile(myFT As FileType, objCom As Object, blnARCS As Boolean, strDXFName As String)
        Dim strFileName As String

        ' Stays Nothing unless the tab selection sets it; of the code below, only the DXF_Simple
        ' rack branch passes it on, to PartCAD.
        Dim objAP As AssyPosition = Nothing
        ' Set only inside the tab 7 selection; every other path leaves it False.
        Dim blnCycloidalInternal As Boolean = False
        '
        '
        If Not myFT = FileType.DXF And Not myFT = FileType.DXF_Simple Then
            Select Case DefaultGTX.tabGearTraxSelectedIndex
                Case 0 ' spur
                    Dim result As System.Windows.Forms.DialogResult = MessageBox.Show("Click Yes for the Pinion, No for the Gear or Cancel to quit.", "GearTrax", MessageBoxButtons.YesNoCancel)

                    If result = System.Windows.Forms.DialogResult.Yes Then ' Save as Pinion
                        objCom = DefaultGTX.objSpurGear1
                        objAP = DefaultGTX.objAPSpurGear1
                    ElseIf result = System.Windows.Forms.DialogResult.No Then ' Save as Gear
                        objCom = DefaultGTX.objSpurGear2
                        objAP = DefaultGTX.objAPSpurGear2
                    Else
                        Exit Sub
                    End If

                Case 6 ' SplineEXT SplineINT
                    Dim result As System.Windows.Forms.DialogResult = MessageBox.Show("Click Yes for the Internal, No for the External or Cancel to quit.", "GearTrax", MessageBoxButtons.YesNoCancel)

                    If result = System.Windows.Forms.DialogResult.Yes Then
                        objCom = DefaultGTX.objSplineINT
                        objAP = DefaultGTX.objAPSplineINT
                    ElseIf result = System.Windows.Forms.DialogResult.No Then
                        objCom = DefaultGTX.objSplineEXT
                        objAP = DefaultGTX.objAPSplineEXT
                    Else
                        Exit Sub
                    End If

                Case 7
                    ' Only a dual cycloidal set asks which member to export; any other set type
                    ' always exports with blnCycloidalInternal False.
                    If DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal Then
                        Dim result As System.Windows.Forms.DialogResult = MessageBox.Show("Click Yes for the Internal, No for the External or Cancel to quit.", "GearTrax", MessageBoxButtons.YesNoCancel)
                        If result = System.Windows.Forms.DialogResult.Yes Then
                            objCom = DefaultGTX.objCycloidalSet 'internal
                            objAP = DefaultGTX.objAPCycloidal
                            blnCycloidalInternal = True
                        ElseIf result = System.Windows.Forms.DialogResult.No Then
                            objCom = DefaultGTX.objCycloidalSet 'external
                            objAP = DefaultGTX.objAPCycloidal
                            blnCycloidalInternal = False
                        Else
                            Exit Sub
                        End If
                    Else
                        objCom = DefaultGTX.objCycloidalSet
                        objAP = DefaultGTX.objAPCycloidal
                        blnCycloidalInternal = False
                    End If


                Case 1 'BEVEL
                    MessageBox.Show("For Bevel gears, use the 'Create a XYZ Surface File' option.", "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                Case 5
                    MessageBox.Show("For Worm gears, use the 'Create a XYZ Surface File' option.", "GearTrax", MessageBoxButtons.OK)
                    Exit Sub

                ' Unlike the other cases, objCom is left as passed in, so the type test below
                ' decides whether this call produces any output.
                Case 3 'Has a single gear class G0, so objAp is not used to determine which gear.
                    objAP = DefaultGTX.objAPGearBelt01

                Case Else
                    MessageBox.Show("This feature is only available for spur and involute splines.", "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
            End Select

        End If

        ' An objCom of any other type fails this test, and the method ends without output or
        ' message.
        If TypeOf objCom Is Spur Or TypeOf objCom Is SplineExternal Or TypeOf objCom Is SplineInternal Or TypeOf objCom Is Elliptical Or TypeOf objCom Is CycloidalSet Or TypeOf objCom Is GearBelt Then

            Dim intResp As Integer

            Dim dblXY() As Double
            Dim float2D(,) As Single
            Dim i As Integer

            If TypeOf objCom Is CycloidalSet Then
                ' Warns when points per lobe is below 100, e.g. 60; No leaves before any data is
                ' read.
                If DefaultGTX.objCycloidalSet.intPointsPerLobes < 100 Then
                    Dim result As System.Windows.Forms.DialogResult = MessageBox.Show("The number of points per lobe is less than 100.  Would you like to continue?", "GearTrax", MessageBoxButtons.YesNo)
                    If result = System.Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            ElseIf TypeOf objCom Is GearBelt Then

            Else
                'Spur,Spline,Elliptical
                If Default1.objOptions.Involute_Precision = Options.InvolutePrecision.Low Then
                    ' Only Low precision raises this prompt; every other precision setting
                    ' continues silently.
                    Dim result As System.Windows.Forms.DialogResult = MessageBox.Show("The involute precision is set to " & Default1.objOptions.Involute_Precision.ToString & ". High or Very High is recommended if the geometry will be used to create a manufactuered the part.  Would you like to continue?", "GearTrax", MessageBoxButtons.YesNo)
                    If result = System.Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If


            'Common code to create: dblXY, float2D
            If TypeOf objCom Is Spur Then
                Dim s1 As Spur = CType(objCom, Spur)
                blnCreatingModel = False
                ' Recalculate is set True again before each of the myDB reads below, so every read
                ' runs with it set.
                s1.Recalculate = True 'we need to refresh the database
                ReDim dblXY(s1.myDB(s1.Material_Condition, False, True).Length - 1)
                s1.Recalculate = True

                dblXY = s1.myDB(s1.Material_Condition, False, True)
                s1.Recalculate = True
                ' The table gets Length/2 + 1 rows by 3 columns. For example, 200 doubles give 100
                ' points and rows 0 to 100, so one row past the points stays 0. Column 2 holds Z.
                ReDim float2D((s1.myDB(s1.Material_Condition, False, True).Length / 2), 2)
            ElseIf TypeOf objCom Is CycloidalSet Then
                ' blnCycloidalInternal is True only when the user picked the internal member of a dual cycloidal
                ' set, and that member reads from myDB2.
                If blnCycloidalInternal = False Then
                    ReDim dblXY(objCom.myDB.Length - 1)
                    dblXY = objCom.myDB
                    ReDim float2D(objCom.myDB.Length / 2, 2)
                Else
                    ReDim dblXY(objCom.myDB2.Length - 1)
                    dblXY = objCom.myDB2
                    ReDim float2D(objCom.myDB2.Length / 2, 2)
                End If
            ElseIf TypeOf objCom Is GearBelt Then
                Dim gb1 As GearBelt = CType(objCom, GearBelt)
                gb1.Recalculate = True 'we need to refresh the database
                ' The belt data comes from GearBelt's default property called with both arguments
                ' False.
                dblXY = gb1(False, False)

                ' Unlike the other branches, the belt table has exactly one row per point, e.g.
                ' 100 rows for 200 doubles.
                ReDim float2D((dblXY.Length / 2) - 1, 2)
            Else
                ' The empty-name test separates the plain export from a DXF export of spline and
                ' elliptical profiles, which read myDB(True).
                If strDXFName = "" Then ' not exporting for a DXF file
                    'strictlyInvolute, True - True - No data;  True - False - All the data; False - True or False - Lobe
                    ReDim dblXY(objCom.myDB(False).Length - 1)
                    dblXY = objCom.myDB(False)
                    ReDim float2D((objCom.myDB(False).Length / 2), 2)

                Else 'Export for a DXF file
                    'strictlyInvolute, True - True - No data;  True - False - All the data; False - True or False - Lobe
                    ReDim dblXY(objCom.myDB(True).Length - 1)
                    dblXY = objCom.myDB(True)
                    ReDim float2D((objCom.myDB(True).Length / 2), 2)
                End If
            End If
            ' Pairs are taken in order: dblXY(2i) becomes X and dblXY(2i+1) becomes Y of point i.
            ' For example, {1.0, 2.0, 3.0, 4.0} gives rows (1,2,0) and (3,4,0).
            For i = 0 To (dblXY.Length / 2) - 1
                float2D(i, 0) = CSng(dblXY(i * 2))
                float2D(i, 1) = CSng(dblXY((i * 2) + 1))
                float2D(i, 2) = CSng(0)
            Next

            If myFT = FileType.Excel Then

                Dim strSheet As String
                Dim objInvApp As Object

                ' The range is exactly one row per point. For example, 100 points give "a1:C100",
                ' so any extra table row is not written.
                strSheet = "a1:C" & (dblXY.Length / 2).ToString
                ' OkCancel (1) plus AbortRetryIgnore (2) adds up to 3, which is YesNoCancel, so
                ' the box shows Yes, No and Cancel. Yes returns 6, No returns 7 and Cancel returns
                ' 2.
                intResp = MsgBox("Would you like to create a new Excel Workbook?" & Chr(13) & "Or select No to add a sheet to the existing workbook.", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question)
                If intResp = 6 Then 'Yes
                    Try
                        'Creating Excel Instance
                        objInvApp = CreateObject("Excel.Application", "")

                        ' Yes always starts a new Excel instance with a new workbook, so the range
                        ' assignment has a sheet to land on.
                        objInvApp.Visible = True
                        objInvApp.Workbooks.Add()
                    Catch ex As Exception
                        MessageBox.Show("Excel is not available on this computer.", "GearTrax", MessageBoxButtons.OK)
                        Exit Sub
                    End Try
                ElseIf intResp = 7 Then
                    ' No reuses a running Excel through GetObject. Only if none is found does it
                    ' start a new instance.
                    Try
                        'Try to get an existing instance of a spreadsheet
                        objInvApp = GetObject(, "Excel.Application")
                        objInvApp.Visible = True
                    Catch ex1 As Exception
                        'If can't then create a new instance of a spreadsheet
                        Try
                            objInvApp = CreateObject("Excel.Application", "")
                            objInvApp.Visible = True
                        Catch ex As Exception
                            MessageBox.Show("Excel could not be started.", "GearTrax", MessageBoxButtons.OK)
                            Exit Sub
                        End Try
                    End Try
                    ' If adding a sheet fails, for example in an instance with no workbook open, a
                    ' workbook is created first and the sheet added to it.
                    Try
                        'Add new sheet
                        objInvApp.Sheets.Add()
                    Catch ex2 As Exception
                        'Add new worksheet
                        objInvApp.Workbooks.Add()
                        'Add new sheet
                        objInvApp.Sheets.Add()
                    End Try
                Else
                    Exit Sub
                End If
                ' The whole X,Y,Z table is written in a single assignment to the active sheet.
                objInvApp.Range(strSheet).Value = float2D
            ElseIf myFT = FileType.Text Then
                Dim s As String = ""
                ' A component whose path reads "File Not Saved" is written to My Documents. Any
                ' other is written next to its saved file under strName with a .txt extension.
                If objCom.strpath = "File Not Saved" Then
                    s = (My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\" + objCom.strName + ".txt")
                Else
                    s = (objCom.strpath & "\" & objCom.strName & ".txt")
                End If

                Dim file As System.IO.StreamWriter
                ' Passing False overwrites any existing file of that name instead of appending.
                file = My.Computer.FileSystem.OpenTextFileWriter(s, False)

                For i = 0 To (dblXY.Length / 2) - 1
                    ' Each line holds X padded to 12 characters followed by Y. Z is not written.
                    file.WriteLine(float2D(i, 0).ToString.PadRight(12) & float2D(i, 1).ToString)
                Next

                file.Close()

                strFileName = "notepad.exe """ & s & """"
                Try
                    ' Failure to start Notepad is ignored; the text file has already been closed
                    ' and stays on disk.
                    Shell(strFileName, vbNormalFocus, False)
                Catch ex1 As Exception
                End Try


            ElseIf myFT = FileType.DXF Then
                ' Counter passed to every Draw call and incremented after most entities. Each gets
                ' the next value, starting here, except where 0 is passed directly.
                Dim intLayers As Short = 115

                Dim strDXFFile As String
                strDXFFile = objCom.strname
                SaveFileDialog1.FileName = strDXFFile
                SaveFileDialog1.CheckFileExists = False 'force a new filename even for the same name and path of the current object
                SaveFileDialog1.Filter = "GearTrax DXF Files *.DXF|*.DXF"
                SaveFileDialog1.FilterIndex = 2
                SaveFileDialog1.FileName = strDXFName
                ' Cancel leaves before any file is created.
                If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strDXFFile = SaveFileDialog1.FileName
                Else 'CANCEL
                    Exit Sub
                End If
                Dim writer As System.IO.TextWriter = Nothing

                'Create file to write to.

                Try
                    ' CreateText replaces an existing file. If it cannot be opened, the method
                    ' stops before writing anything.
                    writer = File.CreateText(strDXFFile)

                Catch ex As Exception
                    MessageBox.Show("The DXF file is not available for writing.", "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End Try

                writer.NewLine = vbCrLf

                Dim strHeaderFile As String
                Dim strLine As String
                ' Inch components copy the inch header template and everything else copies the mm
                ' template. Both are read from the Documents folder under the application's
                ' startup path.
                If objCom.units = ciUnits.Inches Then
                    strHeaderFile = System.Windows.Forms.Application.StartupPath & "\Documents\HeaderDXF.txt"
                Else 'MM
                    strHeaderFile = System.Windows.Forms.Application.StartupPath & "\Documents\HeaderDXFmm.txt"
                End If

                ' An IOException, such as a missing template, is swallowed. The drawing then
                ' starts directly with the ENTITIES section below.
                Try
                    Dim FromTextFile1 As System.IO.TextReader = New System.IO.StreamReader(strHeaderFile)
                    Do

                        strLine = FromTextFile1.ReadLine()
                        If strLine Is Nothing Then
                            Exit Do
                        Else
                            writer.WriteLine(strLine)
                        End If
                    Loop
                    FromTextFile1.Close()
                    FromTextFile1 = Nothing
                Catch ex As IO.IOException
                End Try

                ' DXF group code 0 starts the SECTION and group code 2 names it ENTITIES. This
                ' section is closed by the ENDSEC written after all entities.
                writer.WriteLine(" 0")
                writer.WriteLine("SECTION")
                writer.WriteLine(" 2")
                writer.WriteLine("ENTITIES")

                Dim blnInternalRack As Boolean = False
                Dim blnRack As Boolean = False

                Dim dblOriginX, dblOriginY As Double
                ' Only a spur set to Rack takes the sketch-based path. Internal and external
                ' profiles are built from the point table instead.
                If TypeOf objCom Is Spur Then
                    Dim s As Spur = CType(objCom, Spur)
                    If s.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                        blnRack = True
                    End If
                End If

                If blnRack = True Then 'RACK
                    Dim s As Spur = CType(objCom, Spur)
                    ' The rack body comes from the CAD feature set: first every line of the base
                    ' extrude sketch, then the tooth sketch repeated by the pattern.
                    Dim myCAD As PartFeaturesALL = s.PartCAD(Nothing, True)
                    Dim sk As SketchCI = myCAD.SketchExtrudeBase.SketchCI
                    Dim microEntities As Collection = sk.Entities()
                    For Each microEntity As Object In microEntities
                        If TypeOf microEntity Is LineCI Then
                            Dim ln As LineCI = DirectCast(microEntity, LineCI)
                            DrawDxfLine(Math.Round(ln.Xs, 6), Math.Round(ln.Ys, 6), Math.Round(ln.Xe, 6), Math.Round(ln.Ye, 6), ln.Layer, intLayers, writer)
                            intLayers = intLayers + 1
                            ' While both values are 0, the next line's start is captured.
                            ' dblOriginX is then moved to each line's end Y, and the tooth copies
                            ' below read it.
                            If dblOriginX = 0 And dblOriginY = 0 Then 'first line
                                dblOriginY = ln.Ys
                                dblOriginX = ln.Xs
                            End If
                            dblOriginX = ln.Ye
                        End If
                    Next
                    sk = myCAD.SketchExtrudeTooth.SketchCI
                    Dim microEntitiesExtrude As Collection = sk.Entities()
                    If microEntities Is Nothing Then Exit Sub
                    ' Each tooth copy is shifted in Y by a further negative RepeatIncrement. For
                    ' example, an increment of 3.1416 with 3 teeth gives offsets 0, -3.1416 and
                    ' -6.2832.
                    Dim inc As Double = -myCAD.Pattern.RepeatIncrement
                    Dim xOffset As Double = 0
                    For j As Short = 0 To myCAD.Pattern.TeethToPattern - 1
                        Dim arc As Short = 1
                        For Each microEntity As Object In microEntitiesExtrude
                            If TypeOf microEntity Is LineCI Then
                                Dim ln As LineCI = DirectCast(microEntity, LineCI)
                                ' arc counts lines within one tooth copy and restarts at 1 for
                                ' each copy. When it reaches 3, a vertical line at that line's end
                                ' X is drawn first, from the Y held in dblOriginX.
                                If arc = 3 Then 'second line of the root
                                    DrawDxfLine(Math.Round(ln.Xe, 6), Math.Round(dblOriginX, 6), Math.Round(ln.Xe, 6), Math.Round(ln.Ye + xOffset, 6), ln.Layer, intLayers, writer)
                                    intLayers = intLayers + 1
                                    dblOriginX = -ln.Ye + xOffset
                                End If
                                arc = arc + 1
                                DrawDxfLine(Math.Round(ln.Xs, 6), Math.Round(ln.Ys + xOffset, 6), Math.Round(ln.Xe, 6), Math.Round(ln.Ye + xOffset, 6), ln.Layer, intLayers, writer)
                                intLayers = intLayers + 1
                            ElseIf TypeOf microEntity Is ArcByCSECI Then
                                Dim aCSE As ArcByCSECI = DirectCast(microEntity, ArcByCSECI)
                                Dim radius As Double
                                radius = Math.Sqrt(((aCSE.Xc - aCSE.Xe) ^ 2) + ((aCSE.Yc - aCSE.Ye) ^ 2))

                                ' Centre, start and end all receive the same Y offset, so the arc
                                ' keeps its shape in each copy.
                                DrawDxfArcByCSE(aCSE.Xc, (aCSE.Yc + xOffset), aCSE.Xs, (aCSE.Ys + xOffset), aCSE.Xe, (aCSE.Ye + xOffset), aCSE.Layer, intLayers, writer)
                                intLayers = intLayers + 1
                            End If
                        Next
                        xOffset = xOffset + inc
                    Next
                Else
                    Dim intRadius As Double
                    Dim intXs, intYs As Double
                    Dim intXe, intYe As Double
                    Dim dblCenterX, dblCenterY As Double

                    If TypeOf objCom Is Spur Then
                        Dim p As Spur = CType(objCom, Spur)
                        ' Internal spur profiles take the mirrored branch below. A blank circle is
                        ' drawn only when a blank OD greater than 0 is set.
                        If p.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            blnInternalRack = True
                            intRadius = p.dblMinorDiameter / 2
                        Else
                            intRadius = p.dblMajorDiameter / 2
                        End If


                        If p.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            If p.dblBlankOD > 0 Then
                                DrawDxfCircle(0, 0, p.dblBlankOD / 2, "0", intLayers, writer)
                                intLayers = intLayers + 1
                            End If
                        End If

                    ElseIf TypeOf objCom Is SplineExternal Then
                        'Nothing goes here.


                    ElseIf TypeOf objCom Is SplineInternal Then
                        ' An internal spline always takes the mirrored branch and always gets a
                        ' blank circle on layer "Blank" with counter 0.
                        blnInternalRack = True 'INVOLUTE Spline Internal.
                        Dim p As SplineInternal = CType(objCom, SplineInternal)
                        intRadius = p.dblBlankDiameter / 2
                        'draw blank
                        DrawDxfCircle(0, 0, intRadius, "Blank", 0, writer)
                    End If

                    If blnInternalRack = True Then 'IF INTERNAL ROOT ON THE OUTSIDE
                        ' One profile copy per tooth. For example, 20 teeth give 18 degree steps
                        ' at 0, -18, ..., -342. The -359.999 bound stops before -360, so the first
                        ' copy is not drawn twice.
                        Dim incAngle As Double = 360 / objCom.intNumberOfTeeth

                        For rotateAngle As Double = 0 To -359.999 Step -incAngle
                            ' Each pass takes three rows g, g+1 and g+2, and g steps by 2, so the
                            ' end of one arc or line pair is the start of the next. float2D has one
                            ' unfilled row after the points, so g + 2 stops at the last point.
                            For g As Integer = 0 To ((((float2D.Length) / 3) - 4)) Step 2
                                Dim x1, x2, x3, y1, y2, y3 As Double
                                x1 = float2D(g, 0)
                                ' Internal profiles are mirrored about the X axis by negating
                                ' every Y before rotation.
                                y1 = -float2D(g, 1)
                                x2 = float2D(g + 1, 0)
                                y2 = -float2D(g + 1, 1)
                                x3 = float2D(g + 2, 0)
                                y3 = -float2D(g + 2, 1)

                                RotatePointDBL(x1, y1, 0, 0, rotateAngle)
                                RotatePointDBL(x2, y2, 0, 0, rotateAngle)
                                RotatePointDBL(x3, y3, 0, 0, rotateAngle)

                                ' From the second copy on, an arc centred on the origin joins the
                                ' previous copy's last point to this copy's first point.
                                If rotateAngle <> 0 And g = 0 Then 'Draw the add-on circle to the corner of the involute
                                    DrawDxfArcByCSE(0, 0, intXe, intYe, x1, y1, "0", intLayers, writer)
                                    intLayers = intLayers + 1
                                End If

                                ' With blnARCS one arc passes through the three points. Otherwise
                                ' two lines join them, giving the same end points either way.
                                If blnARCS = True Then
                                    DrawDxfArcBy3Points(x1, y1, x2, y2, x3, y3, "0", intLayers, writer)
                                    intLayers = intLayers + 1

                                Else
                                    DrawDxfLine(x1, y1, x2, y2, "0", intLayers, writer)
                                    intLayers = intLayers + 1
                                    DrawDxfLine(x2, y2, x3, y3, "0", intLayers, writer)
                                    intLayers = intLayers + 1
                                End If
                                ' The last drawn point of each copy is kept so the next copy's
                                ' joining arc can start from it.
                                intXs = x3
                                intYs = y3

                                If rotateAngle = 0 And g = 0 Then 'first involute
                                    dblOriginX = x1
                                    dblOriginY = y1
                                End If

                                If g = 0 Then 'save center of the root first involute lines
                                    dblCenterX = x1
                                    dblCenterY = y1
                                End If

                            Next

                            intXe = intXs
                            intYe = intYs
                        Next

                        ' A final origin-centred arc joins the last copy's end back to the first
                        ' point of the unrotated copy, closing the outline.
                        DrawDxfArcByCSE(0, 0, intXe, intYe, dblOriginX, dblOriginY, "0", intLayers, writer)
                        intLayers = intLayers + 1

                    Else 'EXTERNAL
                        Dim blnInv As Boolean = True
                        Dim incAngle As Double = 360 / objCom.intNumberOfTeeth

                        ' Same per-tooth loop as the internal branch, but with Y not mirrored.
                        ' Here the row bound comes from dblXY, not from the table size.
                        For rotateAngle As Double = 0 To -359.999 Step -incAngle

                            ' Each pass takes three consecutive rows, and g steps by 2 so that
                            ' consecutive segments share an endpoint; g + 2 stops at the last point.
                            For g As Integer = 0 To ((dblXY.Length / 2) - 3) Step 2 'This is a involute loop

                                Dim x1, x2, x3, y1, y2, y3 As Double
                                x1 = float2D(g, 0)
                                y1 = float2D(g, 1)
                                x2 = float2D(g + 1, 0)
                                y2 = float2D(g + 1, 1)
                                x3 = float2D(g + 2, 0)
                                y3 = float2D(g + 2, 1)


                                RotatePointDBL(x1, y1, 0, 0, rotateAngle) '(ref X, ref Y, CenterX, CenterY, angle)
                                RotatePointDBL(x2, y2, 0, 0, rotateAngle)
                                RotatePointDBL(x3, y3, 0, 0, rotateAngle)


                                ' Joins copies with an origin-centred arc exactly as the internal
                                ' branch does.
                                If (rotateAngle <> 0) And (g = 0) Then 'Draw the add-on circle to the corner of the involute
                                    DrawDxfArcByCSE(0, 0, intXe, intYe, x1, y1, "0", intLayers, writer)
                                    intLayers = intLayers + 1
                                End If

                                If blnARCS = True Then
                                    DrawDxfArcBy3Points(x1, y1, x2, y2, x3, y3, "0", intLayers, writer)
                                    intLayers = intLayers + 1
                                Else
                                    DrawDxfLine(x1, y1, x2, y2, "0", intLayers, writer)
                                    intLayers = intLayers + 1
                                    DrawDxfLine(x2, y2, x3, y3, "0", intLayers, writer)
                                    intLayers = intLayers + 1
                                End If

                                intXs = x3
                                intYs = y3
                                If rotateAngle = 0 And g = 0 Then 'first involute
                                    dblOriginX = x1
                                    dblOriginY = y1
                                End If
                                If g = 0 Then 'save center of the root first involute lines
                                    dblCenterX = x1
                                    dblCenterY = y1
                                End If
                            Next
                            intXe = intXs
                            intYe = intYs
                        Next
                        ' Closes the external outline back to the first point of the copy at angle
                        ' 0.
                        DrawDxfArcByCSE(0, 0, intXe, intYe, dblOriginX, dblOriginY, "0", intLayers, writer)
                        intLayers = intLayers + 1
                        ' Only external profiles of HubBore components get a bore or keyway; an
                        ' external spline has none. The internal branch draws its blank circle instead.
                        If TypeOf objCom Is HubBore AndAlso objCom.dblBore(objCom) > 0 Then
                            'Keyway Position

                            If objCom.Keyway = HubBore.BoreKeyway.Bore_only Then
                                Dim intOrigCX As Double = 0
                                Dim intOrigCY As Double = 0

                                ' dblBore is treated as a diameter and halved for the circle. The
                                ' counter passed here is a fixed 0 and is not advanced.
                                DrawDxfCircle(intOrigCX, intOrigCY, objCom.dblBore(objCom) / 2, "Bore", 0, writer)
                            Else
                                ' Half of the full key height, added radially beyond the bore
                                ' edge.
                                Dim KeywayBy2 As Double = objCom.dblKeyHeightALL / 2
                                ' Despite its name, Radius holds the bore diameter, which is why
                                ' it is halved below.
                                Dim Radius As Double = objCom.dblBore(objCom)
                                Dim KeywayWidth As Double = objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch)

                                ' X where a keyway side line at Y = ±width/2 meets the bore
                                ' circle. For example, bore 1.0 and width 0.25 give sqrt(0.25 -
                                ' 0.015625) = 0.4841.
                                Dim midLen As Double = Math.Sqrt((Radius / 2) ^ 2 - (KeywayWidth / 2) ^ 2)
                                ' Outer X of the keyway. For example, midLen 0.4841 plus a half
                                ' height of 0.07 gives 0.5541.
                                Dim ForwardArc As Double = midLen + ((KeywayBy2))

                                ' The keyway lies along +X: P1 and P2 at +width/2, P4 and P3 at
                                ' -width/2. P4x and P3x are copies taken before any rotation.
                                Dim P3x As Double = ForwardArc
                                Dim P4x As Double = midLen
                                Dim P1y As Double = KeywayWidth / 2
                                Dim P2y As Double = KeywayWidth / 2
                                Dim P3y As Double = -KeywayWidth / 2
                                Dim P4y As Double = -KeywayWidth / 2

                                'if on tooth center
                                If objCom.Keyway_Position = KeywayPos.On_Tooth_Center Then
                                    ' -π/N radians converted to degrees, i.e. -180/N. For example,
                                    ' 20 teeth give -9 degrees, half of one 18 degree tooth step.
                                    Dim rAngle As Single = ((-Math.PI / objCom.intNumberOfTeeth) / (1 / 180 * Math.PI))
                                    ' midLen and ForwardArc are rotated in place here, so the
                                    ' drawing below uses them as the rotated P1 and P2 X values.
                                    RotatePointDBL(midLen, P1y, 0, 0, rAngle)
                                    RotatePointDBL(ForwardArc, P2y, 0, 0, rAngle)
                                    RotatePointDBL(P3x, P3y, 0, 0, rAngle)
                                    RotatePointDBL(P4x, P4y, 0, 0, rAngle)
                                End If

                                ' Outline order: origin-centred arc from P1 to P4 around the bore,
                                ' then P4 to P3, P3 to P2 and P2 back to P1, all on layer
                                ' "KEYWAY".
                                DrawDxfArcByCSE(0, 0, Math.Round(midLen, 6), Math.Round(P1y, 6), Math.Round(P4x, 6), Math.Round(P4y, 6), "KEYWAY", intLayers, writer)
                                intLayers = intLayers + 1
                                DrawDxfLine(Math.Round(P4x, 6), Math.Round(P4y, 6), Math.Round(P3x, 6), Math.Round(P3y, 6), "KEYWAY", intLayers, writer)
                                intLayers = intLayers + 1
                                DrawDxfLine(Math.Round(P3x, 6), Math.Round(P3y, 6), Math.Round(ForwardArc, 6), Math.Round(P2y, 6), "KEYWAY", intLayers, writer)
                                intLayers = intLayers + 1
                                DrawDxfLine(Math.Round(ForwardArc, 6), Math.Round(P2y, 6), Math.Round(midLen, 6), Math.Round(P1y, 6), "KEYWAY", intLayers, writer)
                                intLayers = intLayers + 1

                            End If
                        End If
                    End If

                End If
                'Insert the END of the DXF file.
                writer.WriteLine(" 0")
                ' Closes the ENTITIES section opened after the header.
                writer.WriteLine("ENDSEC")

                Dim strTrailerFile As String
                Dim strLine2 As String
                ' The same trailer template is used for inch and mm drawings.
                strTrailerFile = System.Windows.Forms.Application.StartupPath & "\Documents\TrailerDXF.txt"


                Try
                    Dim FromTextFile2 As System.IO.TextReader = New System.IO.StreamReader(strTrailerFile)
                    Do

                        strLine2 = FromTextFile2.ReadLine()
                        If strLine2 Is Nothing Then
                            Exit Do
                        Else
                            writer.WriteLine(strLine2)
                        End If
                    Loop
                    FromTextFile2.Close()
                    FromTextFile2 = Nothing
                Catch Ex As IO.IOException
                    ' Without a readable trailer, the file is still ended with the EOF marker
                    ' written here.
                    writer.WriteLine(" 0")
                    writer.WriteLine("EOF")
                    writer.WriteLine("")
                End Try
                writer.Flush()
                writer.Close()

                ' The file is flushed and closed before this prompt, so it is complete whether or
                ' not it is opened.
                Dim result As System.Windows.Forms.DialogResult = MessageBox.Show(strDXFFile & " was created.  Would you like to open the file in the default DXF program?", "GearTrax", MessageBoxButtons.YesNo)

                If result = System.Windows.Forms.DialogResult.Yes Then
                    Try
                        ' Process.Start opens the file with the program associated with .DXF. Any
                        ' failure, such as no association, is ignored.
                        System.Diagnostics.Process.Start(strDXFFile)
                    Catch Ex As Exception
                    End Try
                End If


            ElseIf myFT = FileType.DXF_Simple Then
                ' Starts at 0 and is incremented before each three-point arc, so the first arc
                ' gets 1. Lines and circles in this branch take no counter.
                Dim intLayers As Short
                Dim strDXFFile As String
                strDXFFile = ""
                SaveFileDialog1.FileName = strDXFFile
                SaveFileDialog1.CheckFileExists = False 'force a new filename even for the same name and path of the current object
                SaveFileDialog1.Filter = "GearTrax DXF Files *.DXF|*.DXF"
                SaveFileDialog1.FilterIndex = 2
                SaveFileDialog1.FileName = strDXFName
                If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strDXFFile = SaveFileDialog1.FileName
                Else 'CANCEL
                    Exit Sub
                End If
                Dim writer As System.IO.TextWriter = Nothing

                'Create file to write to.

                Try
                    writer = File.CreateText(strDXFFile)

                Catch ex As Exception
                    MessageBox.Show("The DXF file is not available for writing.", "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End Try

                writer.NewLine = vbCrLf

                ' No header template is copied here. The file holds only the ENTITIES section and
                ' EOF.
                writer.WriteLine(" 0")
                writer.WriteLine("SECTION")
                writer.WriteLine(" 2")
                writer.WriteLine("ENTITIES")

                Dim blnInternalRack As Boolean = False
                If TypeOf objCom Is Spur Then
                    Dim s As Spur = CType(objCom, Spur)
                    ' In this branch the flag marks a rack, not an internal gear.
                    If s.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                        blnInternalRack = True
                    End If
                End If
                If blnInternalRack = True Then
                    Dim s As Spur = CType(objCom, Spur)

                    ' Only the tooth sketch is exported, once, with no base sketch and no pattern
                    ' copies.
                    Dim myCAD As PartFeaturesALL = s.PartCAD(objAP, False) 'we need to look at the Knockout parameters
                    Dim sk As SketchCI = myCAD.SketchExtrudeTooth.SketchCI
                    Dim microEntities As Collection = sk.Entities

                    For Each microEntity As Object In microEntities
                        If TypeOf microEntity Is LineCI Then
                            Dim ln As LineCI = DirectCast(microEntity, LineCI)
                            DrawDxfLineBasic(Math.Round(ln.Xs, 6), Math.Round(ln.Ys, 6), Math.Round(ln.Xe, 6), Math.Round(ln.Ye, 6), "0", writer)
                        ElseIf TypeOf microEntity Is ArcByCSECI Then
                            Dim aCSE As ArcByCSECI = DirectCast(microEntity, ArcByCSECI)
                            Dim radius As Double
                            radius = Math.Sqrt(((aCSE.Xc - aCSE.Xe) ^ 2) + ((aCSE.Yc - aCSE.Ye) ^ 2))

                            ' Each sketch arc becomes a full circle with radius from centre to end
                            ' point. For example, centre (0,0) and end (3,4) give radius 5.
                            DrawDxfCircleBasic(Math.Round(aCSE.Xc, 6), Math.Round(aCSE.Yc, 6), Math.Round(radius, 6), "0", writer)

                        End If
                    Next

                Else


                    Dim intRadius As Double

                    ' Internal spur and internal spline use the minor diameter, external ones the
                    ' major diameter. Any other component type leaves intRadius at 0, so the
                    ' circle and line below have zero size.
                    If TypeOf objCom Is Spur Then
                        Dim p As Spur = CType(objCom, Spur)
                        If p.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            intRadius = p.dblMinorDiameter / 2
                        Else
                            intRadius = p.dblMajorDiameter / 2
                        End If
                    ElseIf TypeOf objCom Is SplineExternal Then
                        intRadius = objCom.dblMajorDiameter / 2
                    ElseIf TypeOf objCom Is SplineInternal Then
                        intRadius = objCom.dblMinorDiameter / 2
                    End If
                    ' Reference circle at the origin plus a line along +X to 5% beyond it. For
                    ' example, radius 2 gives a line from (0,0) to (2.1,0).
                    DrawDxfCircleBasic(0, 0, intRadius, "0", writer)

                    DrawDxfLineBasic(0, 0, intRadius * 1.05, 0, "0", writer)
                    If blnARCS = True Then
                        ' Only a single tooth profile is written, one arc per triple, with g
                        ' stepping by 2 so neighbouring arcs share their end points.
                        For g As Integer = 0 To (dblXY.Length / 2) - 3 Step 2 'This is a involute loop

                            Dim x1, x2, x3, y1, y2, y3 As Double
                            x1 = float2D(g, 0)
                            y1 = float2D(g, 1)
                            x2 = float2D(g + 1, 0)
                            y2 = float2D(g + 1, 1)
                            x3 = float2D(g + 2, 0)
                            y3 = float2D(g + 2, 1)


                            RotatePointDBL(x1, y1, 0, 0, 0) '(ref X, ref Y, CenterX, CenterY, angle)
                            RotatePointDBL(x2, y2, 0, 0, 0)
                            RotatePointDBL(x3, y3, 0, 0, 0)


                            intLayers = intLayers + 1
                            DrawDxfArcBy3PointsSimple(x1, y1, x2, y2, x3, y3, "0", intLayers, writer)


                        Next
                    Else
                        ' Consecutive points are joined, so g + 1 reaches the last point. For
                        ' example, 101 points give 100 lines.
                        For g As Integer = 0 To (dblXY.Length / 2) - 2 Step 1 'This is a involute loop

                            DrawDxfLineBasic(Math.Round(float2D(g, 0), 6), Math.Round(float2D(g, 1), 6), Math.Round(float2D(g + 1, 0), 6), Math.Round(float2D(g + 1, 1), 6), "0", writer)

                        Next
                    End If
                End If

                'Insert the END of the DXF file.

                writer.WriteLine(" 0")
                ' The same closing sequence as the full DXF fallback, written directly without a
                ' trailer template.
                writer.WriteLine("ENDSEC")
                writer.WriteLine(" 0")
                writer.WriteLine("EOF")
                writer.WriteLine("")
                writer.Flush()
                writer.Close()

                Dim result As System.Windows.Forms.DialogResult = MessageBox.Show(strDXFFile & " was created.  Would you like to open the file in the default DXF program?", "GearTrax", MessageBoxButtons.YesNo)

                If result = System.Windows.Forms.DialogResult.Yes Then
                    Try
                        System.Diagnostics.Process.Start(strDXFFile)
                    Catch Ex As Exception
                    End Try
                End If

            ElseIf myFT = FileType.CSV Then

                ' Receives the process ID returned by Shell. A failed start leaves it 0 and is
                ' ignored.
                Dim intTaskID As Double

                Dim s As String = ""
                Dim strName As String = objCom.strName

                ' Same location rule as the text export, with a .csv extension.
                If objCom.strpath = "File Not Saved" Then
                    s = (My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\" & strName & ".csv")
                Else
                    s = (objCom.strpath & "\" & strName & ".csv")
                End If

                ' File number 1 is opened for Output, which replaces any existing file, and is
                ' closed after the last row.
                FileOpen(1, s, OpenMode.Output)
                ' The header lines begin with an apostrophe and record name, path, and the current
                ' date and time.
                PrintLine(1, "' Name: " & strName)
                PrintLine(1, "' Path: " & objCom.strpath)
                PrintLine(1, "' Date: " & DateTime.Now.ToLongDateString)
                PrintLine(1, "' Time: " & DateTime.Now.ToLongTimeString)
                PrintLine(1, "'")
                Dim FirstRow As String = ""
                Dim strQuote As String = ""
                For i = 0 To (dblXY.Length / 2) - 1
                    ' strQuote is empty, so each row is plain x,y,0.0 with Z written as the
                    ' literal 0.0.
                    PrintLine(1, strQuote & float2D(i, 0).ToString & strQuote & "," & strQuote & float2D(i, 1).ToString & strQuote & "," & strQuote & "0.0" & strQuote)
                Next
                FileClose(1)

                strFileName = "notepad.exe """ & s & """"
                Try
                    intTaskID = Shell(strFileName, vbNormalFocus, False)
                Catch ex1 As Exception
                End Try

            End If

        End If

    End Sub

#End Region

End Class
