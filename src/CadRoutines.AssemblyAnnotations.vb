' Reads and writes custom properties through the shared objCustPropMgr, and places assembly text
' in the active drawing view of a running SldWorks session as either one note or one table. Each
' Insert routine takes an array of fixed-layout text lines from the shared objActivePosition. It
' then finds the CAD application, first through GetCAD and then by attaching to a running COM
' instance. Next it checks that the active document is a drawing with an active view, and finally
' joins the lines into a note or cuts each line at fixed character offsets into table cells. The
' property routines act on whatever document objCustPropMgr is bound to, so it must be set up
' before they are called.
Imports System.IO
Imports System.Math
Imports System.Data.OleDb
Imports System.Runtime
Imports System.Environment
Imports SwConst
Imports SldWorks
Imports SwCommands
Imports System.Runtime.InteropServices
Partial Module CadRoutines

    ''' <summary>
    ''' Action is compared case-insensitively. "UPDATE" overwrites the property through Set using
    ''' strValue only, even for numeric data. "SAVE" writes nothing. Any other Action, including an
    ''' empty one, takes the add path. Any exception from the property manager is caught and
    ''' discarded, so the caller gets no result or failure signal.
    ''' </summary>
    Public Sub SetCustomInfo(ByVal objCadPart As Object, ByVal strName As String, ByVal InfoType As String, ByVal strValue As String, ByVal dblValue As Double, ByVal Action As String)
        Dim e As Integer
        Try
            If UCase(Action) = "UPDATE" Then
                e = objCustPropMgr.Set(strName, strValue)
            Else
                If UCase(Action) <> "SAVE" Then
                    ' InfoType is compared case-sensitively. For "date" or any unlisted InfoType,
                    ' no Add2 call is made and e stays 0, so the Set fallback below does not run
                    ' and nothing is written.
                    If InfoType = "str" Then
                        e = objCustPropMgr.Add2(strName, 30, strValue)
                    ElseIf InfoType = "num" Then
                        ' Only the "num" branch passes dblValue. The type code in the middle
                        ' argument is the only thing that differs between branches.
                        e = objCustPropMgr.Add2(strName, 5, dblValue)
                    ElseIf InfoType = "bln" Then
                        e = objCustPropMgr.Add2(strName, 11, strValue)
                    ElseIf InfoType = "date" Then

                    End If
                    ' A -1 result from Add2 is followed by Set with strValue. A numeric property
                    ' reaching this fallback is therefore written from the string value, not from
                    ' dblValue.
                    If e = -1 Then
                        e = objCustPropMgr.Set(strName, strValue)
                    End If
                End If
            End If
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Get2 fills strValOut with the stored text and strResolvedValOut with the evaluated text for
    ''' strName. Any exception is discarded, so callers should not rely on both outputs having been
    ''' set.
    ''' </summary>
    Public Sub GetCustomInfoByActiveConfig(ByVal objCadPart As Object, ByVal strName As String, ByRef strValOut As String, ByRef strResolvedValOut As String)
        Try
            objCustPropMgr.Get2(strName, strValOut, strResolvedValOut)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The table layout depends on objAssemblyGearTeq.Mode_Planet. Figures 1, 2 and 30 give three
    ''' columns, other modes below Figure_9 give five, and modes up to Figure_12 give four. None
    ''' shows a message, and a mode matching no case inserts nothing. Every layout takes a row's
    ''' name from its first 18 characters and often puts the text after the row's last space in the
    ''' final filled column.
    ''' </summary>
    Public Sub InsertAnnotationsPlanetAssemblyNote(ByVal AsText As Boolean)
        Const PlanetNameMaxLength As Integer = 18
        Const PlanetAngleMaxLength As Integer = 12
        Dim decOldMode As Options.enmDecimalPlaces

        ' The option is put back on the next line, so it holds its entry value for the rest of the
        ' routine. The later writes of decOldMode before each return leave it unchanged.
        decOldMode = objOptions.Decimal_Places
        objOptions.Decimal_Places = Options.enmDecimalPlaces.Normal
        objOptions.Decimal_Places = decOldMode

        Dim AsmPos As AssyPosition
        Dim strText As String
        Dim varAnnotations() As String
        Dim GeartTraxDoc As SldWorks.SldWorks
        Dim ThisCADDoc, ActiveView As Object
        Dim swTextBox As SldWorks.TableAnnotation
        Dim intX As Short

        ' A missing active position ends the routine quietly, with no message shown.
        AsmPos = objActivePosition
        strText = ""
        If AsmPos Is Nothing Then Exit Sub
        varAnnotations = AsmPos.GetPlanetAssemblyNoteText()
        ' If GetCAD returns Nothing, GetObject attaches to a running instance by ProgID. When no
        ' instance is running, GetObject throws, the inner Try then touches a Nothing reference
        ' and its error is also swallowed. GeartTraxDoc stays Nothing and the check below reports
        ' it.
        GeartTraxDoc = GetCAD()
        If GeartTraxDoc Is Nothing Then
            Try
                GeartTraxDoc = GetObject(, "Sldworks.application")
                GeartTraxDoc.Visible = True
            Catch
                Try
                    GeartTraxDoc.Visible = True
                Catch
                End Try
            End Try
        End If
        If GeartTraxDoc Is Nothing Then
            MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open the drawing file.",
                            "GearTrax", MessageBoxButtons.OK)
            objOptions.Decimal_Places = decOldMode
            Exit Sub
        End If

        ' Three checks run in order: a document is open, it is a DrawingDoc, and it has an active
        ' drawing view. Each failure shows its own message and returns before anything is
        ' inserted.
        ThisCADDoc = GeartTraxDoc.ActiveDoc
        If ThisCADDoc Is Nothing Then
            MessageBox.Show("There is no document open in SOLIDWORKS.  Open the drawing file in SOLIDWORKS.",
                            "GearTrax", MessageBoxButtons.OK)
            objOptions.Decimal_Places = decOldMode
            Exit Sub
        Else
            If TypeOf ThisCADDoc Is SldWorks.DrawingDoc Then
                ActiveView = ThisCADDoc.ActiveDrawingView
                If ActiveView Is Nothing Then
                    MessageBox.Show("A view is not active in the SOLIDWORKS." & vbCrLf _
                                     & "Click on a view (the view will be outlined to indicate it is active).",
                                    "GearTrax", MessageBoxButtons.OK)
                    objOptions.Decimal_Places = decOldMode
                    Exit Sub
                End If
            Else
                MessageBox.Show("The current SOLIDWORKS document is not a drawing." & vbCrLf _
                                 & "Open the drawing file in SOLIDWORKS.",
                                "GearTrax", MessageBoxButtons.OK)
                objOptions.Decimal_Places = decOldMode
                Exit Sub
            End If
        End If

        ' The Case clauses are tested top to bottom. The "Is <" and "Is <=" ranges only catch
        ' modes not already matched above, so Figure_30 never reaches the range tests.
        Select Case objAssemblyGearTeq.Mode_Planet
            Case Options.PlanetMode.None
                MessageBox.Show("The active GearTeq assembly is not a planet system.",
                                "GearTrax", MessageBoxButtons.OK)
                objOptions.Decimal_Places = decOldMode
                Exit Sub
            Case Options.PlanetMode.Figure_1, Options.PlanetMode.Figure_2, Options.PlanetMode.Figure_30
                ' In note form, every line is followed by CRLF, including the last one, and the
                ' result goes into a single note.
                If AsText = True Then
                    For intX = 0 To CShort(varAnnotations.Length - 1)
                        strText = strText & varAnnotations(intX) & vbCrLf
                    Next intX
                    ThisCADDoc.InsertNewNote3(strText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    ' The table gets one row per annotation line. Cells are filled by row and
                    ' column index below.
                    swTextBox = ThisCADDoc.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", varAnnotations.Length, 3)
                    swTextBox.BorderLineWeight = 1
                    swTextBox.TextHorizontalJustification = swTextJustification_e.swTextJustificationLeft

                    For intX = 0 To CShort(varAnnotations.Length - 1)
                        ' Column 0 keeps the first 18 characters with trailing spaces removed. If
                        ' they are "Ring" plus 14 spaces, the loop cuts them to "Ring". An
                        ' all-blank field shrinks to "", where Right returns "" and the loop
                        ' stops.
                        strText = Left(varAnnotations(intX), PlanetNameMaxLength)
                        Do Until Right(strText, 1) <> " "
                            strText = Left(strText, strText.Length - 1)
                        Loop
                        swTextBox.Text(intX, 0) = strText
                        ' Rows 2 and 3 put everything after character 18 into column 1, with
                        ' leading spaces removed instead of trailing ones.
                        If intX = 2 Or intX = 3 Then
                            ' A line shorter than 18 characters makes the length negative, and
                            ' Right raises an error that nothing here catches. Every line is
                            ' therefore expected to be at least 18 characters long.
                            strText = Right(varAnnotations(intX), varAnnotations(intX).Length - PlanetNameMaxLength)
                            Do Until Left(strText, 1) <> " "
                                strText = Right(strText, strText.Length - 1)
                            Loop
                            swTextBox.Text(intX, 1) = strText
                        Else
                            ' The first and last rows put the untrimmed remainder after character
                            ' 18 into column 1. A 30-character line gives its last 12 characters.
                            If intX = 0 Or intX = varAnnotations.Length - 1 Then
                                swTextBox.Text(intX, 1) = Right(varAnnotations(intX), varAnnotations(intX).Length - PlanetNameMaxLength)
                            Else
                                ' Middle rows take characters 19 to 30, with trailing spaces
                                ' trimmed, as the angle field.
                                strText = Mid(varAnnotations(intX), PlanetNameMaxLength + 1, PlanetAngleMaxLength)
                                Do Until Right(strText, 1) <> " "
                                    strText = Left(strText, strText.Length - 1)
                                Loop
                                swTextBox.Text(intX, 1) = strText
                                Dim intSpaceLoc As Short
                                Dim strText2 As String
                                ' InStrRev returns the 1-based position of the last space, or 0 if
                                ' there is none. For a 40-character line whose last space is at
                                ' 37, column 2 gets the final 3 characters. A line with no space
                                ' goes whole into the cell.
                                intSpaceLoc = InStrRev(varAnnotations(intX), " ", , CompareMethod.Binary)
                                strText2 = Right(varAnnotations(intX), varAnnotations(intX).Length - intSpaceLoc)
                                swTextBox.Text(intX, 2) = strText2
                            End If
                        End If
                    Next intX
                End If
            Case Is < Options.PlanetMode.Figure_9
                If AsText = True Then
                    For intX = 0 To CShort(varAnnotations.Length - 1)
                        strText = strText & varAnnotations(intX) & vbCrLf
                    Next intX
                    ThisCADDoc.InsertNewNote3(strText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    ' Five columns are used. Middle rows other than 2 and 3 fill all of them: the
                    ' name, three 12-character fields from fixed offsets, and the text after the
                    ' last space.
                    swTextBox = ThisCADDoc.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", varAnnotations.Length, 5)
                    swTextBox.BorderLineWeight = 1
                    swTextBox.TextHorizontalJustification = swTextJustification_e.swTextJustificationLeft
                    For intX = 0 To CShort(varAnnotations.Length - 1)
                        strText = Left(varAnnotations(intX), PlanetNameMaxLength)
                        Do Until Right(strText, 1) <> " "
                            strText = Left(strText, strText.Length - 1)
                        Loop
                        swTextBox.Text(intX, 0) = strText
                        If intX = 2 Or intX = 3 Then
                            ' The start is 18 + 12 * 0.5 + 1 = 25, so rows 2 and 3 take characters 25
                            ' to 36 here. The other rows of this layout read their first field
                            ' from character 19.
                            strText = Mid(varAnnotations(intX), PlanetNameMaxLength + PlanetAngleMaxLength * 0.5 + 1, PlanetAngleMaxLength)
                            Do Until Right(strText, 1) <> " "
                                strText = Left(strText, strText.Length - 1)
                            Loop
                            swTextBox.Text(intX, 1) = strText
                            Dim intSpaceLoc As Short
                            Dim strText2 As String
                            intSpaceLoc = InStrRev(varAnnotations(intX), " ", , CompareMethod.Binary)
                            strText2 = Right(varAnnotations(intX), varAnnotations(intX).Length - intSpaceLoc)
                            ' Rows 2 and 3 put the last-space text into column 3 and leave column
                            ' 2 of those rows empty.
                            swTextBox.Text(intX, 3) = strText2
                        Else
                            ' The first and last rows fill only columns 0 and 1, using the same
                            ' untrimmed remainder after character 18 as the three-column layout.
                            If intX = 0 Or intX = varAnnotations.Length - 1 Then
                                swTextBox.Text(intX, 1) = Right(varAnnotations(intX), varAnnotations(intX).Length - PlanetNameMaxLength)
                            Else
                                strText = Mid(varAnnotations(intX), PlanetNameMaxLength + 1, PlanetAngleMaxLength)
                                Do Until Right(strText, 1) <> " "
                                    strText = Left(strText, strText.Length - 1)
                                Loop
                                swTextBox.Text(intX, 1) = strText
                                ' The start is 18 + 12 + 1 = 31, so this field covers characters 31 to
                                ' 42. The field read just above ends at character 30.
                                strText = Mid(varAnnotations(intX), PlanetNameMaxLength + PlanetAngleMaxLength + 1, PlanetAngleMaxLength)
                                ' The trailing-space loop also ends on an empty field, so a blank
                                ' stretch of the line yields an empty cell rather than an endless
                                ' loop.
                                Do Until Right(strText, 1) <> " "
                                    strText = Left(strText, strText.Length - 1)
                                Loop
                                swTextBox.Text(intX, 2) = strText
                                ' The start is 18 + 12 + 12 + 1 = 43, so this field covers characters
                                ' 43 to 54. It is trimmed from the left, not the right.
                                strText = Mid(varAnnotations(intX), PlanetNameMaxLength + PlanetAngleMaxLength + PlanetAngleMaxLength + 1, PlanetAngleMaxLength)
                                Do Until Left(strText, 1) <> " "
                                    strText = Right(strText, strText.Length - 1)
                                Loop
                                swTextBox.Text(intX, 3) = strText
                                Dim intSpaceLoc As Short
                                Dim strText2 As String
                                ' For these rows the last-space text goes into column 4, after the
                                ' three fixed-width fields.
                                intSpaceLoc = InStrRev(varAnnotations(intX), " ", , CompareMethod.Binary)
                                strText2 = Right(varAnnotations(intX), varAnnotations(intX).Length - intSpaceLoc)
                                swTextBox.Text(intX, 4) = strText2
                            End If
                        End If
                    Next intX
                End If
            ' Four columns are used. Rows 2 and 3 here take no fixed-offset field, only the name
            ' and the last-space text.
            Case Is <= Options.PlanetMode.Figure_12
                If AsText = True Then
                    For intX = 0 To CShort(varAnnotations.Length - 1)
                        strText = strText & varAnnotations(intX) & vbCrLf
                    Next intX
                    ThisCADDoc.InsertNewNote3(strText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    ' Column 2 is filled only for middle rows other than 2 and 3. Columns 2 and 3
                    ' stay empty for the first, last, second and third rows.
                    swTextBox = ThisCADDoc.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", varAnnotations.Length, 4)
                    swTextBox.BorderLineWeight = 1
                    swTextBox.TextHorizontalJustification = swTextJustification_e.swTextJustificationLeft

                    For intX = 0 To CShort(varAnnotations.Length - 1)
                        strText = Left(varAnnotations(intX), PlanetNameMaxLength)
                        Do Until Right(strText, 1) <> " "
                            strText = Left(strText, strText.Length - 1)
                        Loop
                        swTextBox.Text(intX, 0) = strText
                        If intX = 2 Or intX = 3 Then
                            Dim intSpaceLoc As Short
                            Dim strText2 As String
                            ' With no space in the line, InStrRev gives 0 and the whole line lands
                            ' in column 1 for these rows.
                            intSpaceLoc = InStrRev(varAnnotations(intX), " ", , CompareMethod.Binary)
                            strText2 = Right(varAnnotations(intX), varAnnotations(intX).Length - intSpaceLoc)
                            swTextBox.Text(intX, 1) = strText2
                        Else
                            If intX = 0 Or intX = varAnnotations.Length - 1 Then
                                swTextBox.Text(intX, 1) = Right(varAnnotations(intX), varAnnotations(intX).Length - PlanetNameMaxLength)
                            Else
                                strText = Mid(varAnnotations(intX), PlanetNameMaxLength + 1, PlanetAngleMaxLength)
                                Do Until Right(strText, 1) <> " "
                                    strText = Left(strText, strText.Length - 1)
                                Loop
                                swTextBox.Text(intX, 1) = strText
                                ' The start is 18 + 12 + 1 = 31, so this field covers characters 31 to
                                ' 42.
                                strText = Mid(varAnnotations(intX), PlanetNameMaxLength + PlanetAngleMaxLength + 1, PlanetAngleMaxLength)
                                Do Until Right(strText, 1) <> " "
                                    strText = Left(strText, strText.Length - 1)
                                Loop
                                swTextBox.Text(intX, 2) = strText
                                Dim intSpaceLoc As Short
                                Dim strText2 As String
                                ' Column 3 gets the text after the last space. It can overlap the
                                ' characters already taken from positions 31 to 42 when the line
                                ' is shorter than 43 characters.
                                intSpaceLoc = InStrRev(varAnnotations(intX), " ", , CompareMethod.Binary)
                                strText2 = Right(varAnnotations(intX), varAnnotations(intX).Length - intSpaceLoc)
                                swTextBox.Text(intX, 3) = strText2
                            End If
                        End If
                    Next intX
                End If
        End Select
        ' This write leaves the option at the value read on entry.
        objOptions.Decimal_Places = decOldMode
    End Sub
    ''' <summary>
    ''' This follows the same lookup and drawing checks as the planet routine, then builds a
    ''' two-column table. Each row's label runs up to and including its first colon, and its value
    ''' is everything after the first 37 characters.
    ''' </summary>
    Public Sub InsertAnnotationsGearAssemblyNote(ByVal AsText As Boolean)
        Const Labels_PitchDia As Short = 37
        Dim decOldMode As Options.enmDecimalPlaces

        decOldMode = objOptions.Decimal_Places
        objOptions.Decimal_Places = Options.enmDecimalPlaces.Normal
        objOptions.Decimal_Places = decOldMode

        Dim AsmPos As AssyPosition
        Dim strText As String
        Dim varAnnotations() As String
        Dim GearTraxDoc As SldWorks.SldWorks

        Dim ThisCADDoc, ActiveView As Object
        Dim swTextBox As SldWorks.TableAnnotation
        Dim intRowCount As Short
        Dim intX As Short
        Dim intColonLoc As Short
        Dim intSpaceLoc As Short

        AsmPos = objActivePosition
        strText = ""
        varAnnotations = AsmPos.GetAssemblyNoteText()
        ' An array of zero or one line is taken to mean the position holds no suitable gear pair.
        ' The routine then returns before touching the CAD application.
        If varAnnotations.Length <= 1 Then
            MessageBox.Show("The active assembly position does not contain a spur component with a gear mate.",
                                "GearTrax", MessageBoxButtons.OK)
            objOptions.Decimal_Places = decOldMode
            Exit Sub
        End If
        GearTraxDoc = GetCAD()
        If GearTraxDoc Is Nothing Then
            Try
                GearTraxDoc = GetObject(, "Sldworks.application")
                GearTraxDoc.Visible = True
            Catch
                Try
                    GearTraxDoc.Visible = True
                Catch
                End Try
            End Try
        End If
        If GearTraxDoc Is Nothing Then
            MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open the drawing file.",
                            "GearTrax", MessageBoxButtons.OK)
            objOptions.Decimal_Places = decOldMode
            Exit Sub
        End If

        ThisCADDoc = GearTraxDoc.ActiveDoc
        If ThisCADDoc Is Nothing Then
            MessageBox.Show("There is no document open in SOLIDWORKS.  Open the drawing file in SOLIDWORKS.",
                            "GearTrax", MessageBoxButtons.OK)
            objOptions.Decimal_Places = decOldMode
            Exit Sub
        Else
            If TypeOf ThisCADDoc Is SldWorks.DrawingDoc Then
                ActiveView = ThisCADDoc.ActiveDrawingView
                If ActiveView Is Nothing Then
                    MessageBox.Show("A view is not active in the SOLIDWORKS." & vbCrLf _
                                     & "Click on a view (the view will be outlined to indicate it is active).",
                                    "GearTrax", MessageBoxButtons.OK)
                    objOptions.Decimal_Places = decOldMode
                    Exit Sub
                End If
            Else
                MessageBox.Show("The current SOLIDWORKS document is not a drawing." & vbCrLf _
                                 & "Open the drawing file in SOLIDWORKS.",
                                "GearTrax", MessageBoxButtons.OK)
                objOptions.Decimal_Places = decOldMode
                Exit Sub
            End If
        End If

        If AsText = True Then
            For intX = 0 To CShort(varAnnotations.Length - 1)
                strText = strText & varAnnotations(intX) & vbCrLf
            Next intX
            ThisCADDoc.InsertNewNote3(strText, True, False, 1, 0, 0, 0, 0, 0)
        Else
            intRowCount = varAnnotations.Length

            ' The row count equals the number of lines. The counter reset and intSpaceLoc below do
            ' not affect which cells are filled.
            swTextBox = ThisCADDoc.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", intRowCount, 2)
            intRowCount = 0
            intSpaceLoc = -2

            swTextBox.BorderLineWeight = 1
            swTextBox.TextHorizontalJustification = swTextJustification_e.swTextJustificationLeft

            For intX = 0 To CShort(varAnnotations.Length - 1)
                ' InStr returns the 1-based position of the first colon, so "Teeth: 24" puts
                ' "Teeth:" in column 0. With no colon, InStr gives 0 and Left gives an empty
                ' label.
                intColonLoc = InStr(varAnnotations(intX), ":", CompareMethod.Binary)
                intSpaceLoc = InStrRev(varAnnotations(intX), " ", , CompareMethod.Binary)
                swTextBox.Text(intX, 0) = Left(varAnnotations(intX), intColonLoc)
                ' Column 1 skips a fixed 37 characters regardless of where the colon is. A
                ' 45-character line gives its last 8 characters, and a line shorter than 37 makes
                ' Right raise an error.
                swTextBox.Text(intX, 1) = Right(varAnnotations(intX), varAnnotations(intX).Length - Labels_PitchDia)
            Next intX
        End If

        objOptions.Decimal_Places = decOldMode
    End Sub
    ''' <summary>
    ''' This has the same structure as the gear routine, using the spline note text and the same
    ''' colon and 37-character split. It leaves the decimal-places option untouched, so its early
    ''' returns have nothing to restore.
    ''' </summary>
    Public Sub InsertAnnotationsSplineAssembly(ByVal AsText As Boolean)
        Const Labels_DemensioningMethod_1 As Short = 37

        Dim AsmPos As AssyPosition
        Dim strText As String
        Dim varAnnotations() As String
        Dim GeartTraxDoc As SldWorks.SldWorks
        Dim ThisCADDoc, ActiveView As Object
        Dim swTextBox As SldWorks.TableAnnotation
        Dim intRowCount As Short
        Dim intX As Short
        Dim intColonLoc As Short

        AsmPos = objActivePosition
        strText = ""
        varAnnotations = AsmPos.GetSplineAssemblyNoteText()
        ' The same one-line threshold as the gear routine decides whether there is anything to
        ' place.
        If varAnnotations.Length <= 1 Then
            MessageBox.Show("The active assembly position does not contain a spur component with a gear mate.",
                                "GearTrax", MessageBoxButtons.OK)
            Exit Sub
        End If
        GeartTraxDoc = GetCAD()
        If GeartTraxDoc Is Nothing Then
            Try
                GeartTraxDoc = GetObject(, "Sldworks.application")
                GeartTraxDoc.Visible = True
            Catch
                Try
                    GeartTraxDoc.Visible = True
                Catch
                End Try
            End Try
        End If
        If GeartTraxDoc Is Nothing Then
            MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open the drawing file.",
                            "GearTrax", MessageBoxButtons.OK)
            Exit Sub
        End If

        ThisCADDoc = GeartTraxDoc.ActiveDoc
        If ThisCADDoc Is Nothing Then
            MessageBox.Show("There is no document open in SOLIDWORKS.  Open the drawing file in SOLIDWORKS.",
                            "GearTrax", MessageBoxButtons.OK)
            Exit Sub
        Else
            If TypeOf ThisCADDoc Is SldWorks.DrawingDoc Then
                ActiveView = ThisCADDoc.ActiveDrawingView
                If ActiveView Is Nothing Then
                    MessageBox.Show("A view is not active in the SOLIDWORKS." & vbCrLf _
                                     & "Click on a view (the view will be outlined to indicate it is active).",
                                    "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
            Else
                MessageBox.Show("The current SOLIDWORKS document is not a drawing." & vbCrLf _
                                 & "Open the drawing file in SOLIDWORKS.",
                                "GearTrax", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        ' Note form joins all lines with a CRLF after each and inserts them as one note in the
        ' active drawing.
        If AsText = True Then
            For intX = 0 To CShort(varAnnotations.Length - 1)
                strText = strText & varAnnotations(intX) & vbCrLf
            Next intX
            ThisCADDoc.InsertNewNote3(strText, True, False, 1, 0, 0, 0, 0, 0)
        Else
            intRowCount = varAnnotations.Length

            swTextBox = ThisCADDoc.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", intRowCount, 2)

            swTextBox.BorderLineWeight = 1
            swTextBox.TextHorizontalJustification = swTextJustification_e.swTextJustificationLeft

            For intX = 0 To CShort(varAnnotations.Length - 1)
                intColonLoc = InStr(varAnnotations(intX), ":", CompareMethod.Binary)
                ' The label cell keeps the text through the first colon, or is empty when the line
                ' has none.
                swTextBox.Text(intX, 0) = Left(varAnnotations(intX), intColonLoc)
                ' The value cell takes everything after the first 37 characters. A 50-character
                ' line gives its last 13 characters.
                swTextBox.Text(intX, 1) = Right(varAnnotations(intX), varAnnotations(intX).Length - Labels_DemensioningMethod_1)
            Next intX
        End If
    End Sub

End Module
