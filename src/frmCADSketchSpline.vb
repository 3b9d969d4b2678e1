' Parses coordinate pairs typed one per line into the shared SketchSpline and draws them into the
' sketch open in CAD. On OK, ConvertText2Array must succeed first. A scale is then taken from the
' chosen units, and the line-type combo text picks whether CadRoutines builds arcs, straight lines
' or a spline. The units combo sets the unit value that this scale is taken from.
Imports System
Imports System.Data

Public Class frmCADSketchSpline

    ''' <summary>
    ''' ConvertText2Array writes the points here, cboUnits sets the units, and the OK handler reads
    ''' both.
    ''' </summary>
    Private mSketchSpline As New SketchSpline

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' If parsing fails, the click ends silently and nothing is drawn.
        If ConvertText2Array() Then

            ' The scale comes from the spline's unit setting and CadUnits.ciM, and the chosen
            ' creation routine receives it.
            Dim dblScale = CadRoutines.CadScale(mSketchSpline, CadUnits.ciM)
            Dim objSketch As Object = Nothing
            Dim swDoc As SldWorks.SldWorks = CadRoutines.GetCAD
            Dim objTemp As Object = Nothing
            Dim blnContinue As Boolean

            objSketch = CadRoutines.GetOpenSketch(objTemp)

            Dim objWorkDoc As Object
            objWorkDoc = swDoc.ActiveDoc

            ' Runs before the sketch check, so states are saved even when no sketch is open and
            ' only the message box follows.
            CadRoutines.SaveStates(swDoc, objTemp, blnContinue)

            If Not (objSketch Is Nothing) Then

                ' InStr returns a position, and any nonzero position counts as True. Arcs is
                ' tested first, so text containing both "Arcs" and " Lines" draws arcs. Text
                ' containing neither draws a spline.
                If InStr(cboLineType.Text, "Arcs") Then

                    Dim objSketchSegments = CadRoutines.CreateSeriesofArcs(objWorkDoc,
                                                                           objSketch,
                                                                           mSketchSpline.dblUserPoints,
                                                                           dblScale,
                                                                           False,
                                                                           False,
                                                                           0.0F)
                ElseIf InStr(cboLineType.Text, " Lines") Then
                    Dim objSketchSegments = CadRoutines.CreateSeriesofLines(objWorkDoc,
                                                                            objSketch,
                                                                            mSketchSpline.dblUserPoints,
                                                                            dblScale,
                                                                            False,
                                                                            False,
                                                                            0.0F)
                Else
                    Dim objSketchSegments = CadRoutines.CreateSplineCI(objWorkDoc,
                                                                        objSketch,
                                                                        1I,
                                                                        0R,
                                                                        mSketchSpline.dblUserPoints,
                                                                        dblScale,
                                                                        True,
                                                                        False,
                                                                        False,
                                                                        0.0F)

                End If

            Else
                ' Shown when GetOpenSketch returned Nothing.
                MessageBox.Show("A sketch must be active in CAD.", "GearTrax", MessageBoxButtons.OK)
            End If

        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSketchSpline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returns True only after every line is read. It fails if there are three or fewer lines, or
    ''' if either half of a split line cannot be parsed by ExtractLinearValue. Lines with no comma
    ''' or space are skipped.
    ''' </summary>
    Private Function ConvertText2Array() As Boolean
        'convert from characters to double
        Dim sText As String = ""
        Dim i As Short
        'Get Line
        Dim iNumLines As Short = txtUserPoints.Lines.Length
        Dim sX As String
        Dim sY As String
        Dim dblX As Double
        Dim dblY As Double, blnOK As Boolean

        ' The array is cleared only once enough lines exist, so points from an earlier click don't
        ' pile up with new ones.
        If iNumLines > 3 Then
            mSketchSpline.dblUserPoints = Nothing
        Else
            Return False
        End If

        For i = 0 To iNumLines - 1
            sText = txtUserPoints.Lines.GetValue(i)
            ' Tabs become spaces, so tab-separated input is split the same way as space-separated
            ' input.
            sText = Replace(sText, vbTab, " ")
            If InStr(sText, ",") Or InStr(sText, " ") Or InStr(sText, vbTab) Then
                'two components
                Dim iFirstSpace As Short = InStr(sText, ",")
                If iFirstSpace = 0 Then iFirstSpace = InStr(sText, " ")
                If iFirstSpace = 0 Then iFirstSpace = InStr(sText, vbTab)
                ' Example: for "1.5 2", the split is at 4, sX is "1.5 " and becomes "1.5" once
                ' spaces are removed, and sY is the last 5 - 4 = 1 character, "2".
                sX = Strings.Left(sText, iFirstSpace)
                'do any strings in sX need to be replaced?
                sX = Replace(sX, " ", "")

                If iFirstSpace > 0 Then
                    Call ExtractLinearValue(sX, dblX, 4, "0.000000", blnOK)
                    If blnOK Then
                        sY = Strings.Right(sText, sText.Length - iFirstSpace)
                        sY = Replace(sY, " ", "")
                        Call ExtractLinearValue(sY, dblY, 4, "0.000000", blnOK)
                        If blnOK Then
                            With mSketchSpline
                                ' Each point adds two slots. ReDim (1) gives length 2, and each
                                ' later ReDim Preserve to Length + 1 adds two more, so after three
                                ' points the length is 6 and the third point sits at 4 and 5.
                                If .dblUserPoints Is Nothing Then
                                    ReDim .dblUserPoints(1)
                                Else
                                    ReDim Preserve .dblUserPoints(.dblUserPoints.Length + 1)
                                End If
                                .dblUserPoints(.dblUserPoints.Length - 2) = dblX
                                .dblUserPoints(.dblUserPoints.Length - 1) = dblY
                            End With
                        Else
                            ' Returning early leaves the array holding only the points read before
                            ' the bad line, and OK then draws nothing.
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
            End If
        Next i
        Return True


    End Function

    Private Sub cboLineType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLineType.SelectedIndexChanged

    End Sub
    Private Sub cboUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnits.SelectedIndexChanged

        ' The text is read late-bound from the sender. Anything other than exactly "in" selects
        ' metric.
        If sender.text = "in" Then
            mSketchSpline.Units = ciUnits.Inches
        Else
            mSketchSpline.Units = ciUnits.Metric
        End If

    End Sub

End Class
