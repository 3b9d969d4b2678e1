' Writes sketch geometry to DXF text files and saves a CAD part through a late-bound call. Each
' public export routine follows the same sequence: it shows the shared save dialog, creates the
' file, writes the section headers, walks the sketch's entity collection, then closes the ENTITIES
' section, writes EOF and offers to open the result. The entity walk handles each LineCI,
' ArcByCSECI, CircleCI and SplineCI it meets, and the tooth routines repeat it once per tooth
' pitch, rotated about the origin. The DrawDxf* helpers all write into the one TextWriter handed
' to them, so they must be called after the ENTITIES header and before the closing ENDSEC. Option
' Strict Off is what lets the Object-typed part be called late-bound.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Math
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Security.Cryptography

Partial Module CadRoutines

    ''' <summary>
    ''' Returns True only when the late-bound save call both completes and returns 0; a thrown
    ''' exception and any nonzero return code both come back as False, so callers cannot tell the
    ''' two failures apart.
    ''' </summary>
    Private Function SaveCadPart(ByVal objCadPart As Object, ByVal strName As String) As Boolean
        Dim intRetVal As Integer
        Try
            ' objCadPart is typed Object, so SaveAs2 is resolved at run time; a part object
            ' without that member throws here and lands in the Catch.
            intRetVal = objCadPart.SaveAs2(strName, 0, False, True)
        Catch exThrown As Exception
            Return False
        End Try
        ' Zero is the only return code taken as success; any other value, positive or negative, is
        ' reported as a failed save.
        If intRetVal = 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Writes a full gear outline: every sketch entity is copied once per tooth at successive pitch
    ''' angles, followed by either a bore circle or a keyway outline. The file gets a HEADER with
    ''' the unit flag, an empty BLOCKS section and then the ENTITIES section.
    ''' </summary>
    Public Sub DrawDXFTeeth(ByVal S As Sprocket, ByVal mySketch As SketchCI, ByVal intNumberOfTeeth As Short, ByVal strFileName As String, ByVal myUnits As ciUnits)
        Dim FileName As String = ""
        Dim sngXs, sngYs, sngXe, sngYe, sngXc, sngYc As Double
        Dim i As Single
        Dim intLayer As Short

        ' The dialog belongs to a shared form, so every property it relies on is set again here
        ' rather than trusting values left by an earlier export.
        DefaultGTX.objGearTeq.SaveFileDialog1.FileName = FileName
        DefaultGTX.objGearTeq.SaveFileDialog1.CheckFileExists = False
        DefaultGTX.objGearTeq.SaveFileDialog1.Filter = "GearTrax DXF Files *.DXF|*.DXF"
        DefaultGTX.objGearTeq.SaveFileDialog1.FilterIndex = 2
        DefaultGTX.objGearTeq.SaveFileDialog1.FileName = strFileName
        ' Cancelling the dialog skips everything, and no file is created.
        If DefaultGTX.objGearTeq.SaveFileDialog1.ShowDialog = DialogResult.OK Then
            FileName = DefaultGTX.objGearTeq.SaveFileDialog1.FileName
            Dim tw2 As TextWriter = Nothing
            ' If the file cannot be created, the user is told and the routine returns before
            ' anything is written.
            Try
                tw2 = File.CreateText(FileName)
            Catch exThrown As Exception
                MessageBox.Show("The DXF file Is Not available for writing.", "GearTrax", MessageBoxButtons.OK)
                Return
            End Try
            ' DXF is a sequence of group-code/value line pairs, and CRLF line ends are set
            ' explicitly before the first pair is written.
            tw2.NewLine = vbCrLf
            ' Group code 999 marks a DXF comment line, so the next line is ignored by readers.
            tw2.WriteLine("999")
            tw2.WriteLine(" DXF created by GearTrax")
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("HEADER")
            ' Group 9 names the $MEASUREMENT header variable and group 70 carries its integer
            ' value: 0 for inch drawings, 1 for metric.
            tw2.WriteLine(" 9")
            tw2.WriteLine("$MEASUREMENT")
            tw2.WriteLine(" 70")
            If myUnits = ciUnits.Inches Then
                tw2.WriteLine(" 0")
            Else
                tw2.WriteLine(" 1")
            End If
            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("BLOCKS")
            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("ENTITIES")
            Dim c As Microsoft.VisualBasic.Collection

            ' The sketch is assumed to hold a single tooth centred on the origin; only the entity
            ' types tested below are written, and anything else in the collection is skipped.
            c = mySketch.Entities
            Dim e As Object

            ' The step is one tooth pitch in degrees. For 12 teeth it is 30, the limit is
            ' 330.0001, and i takes 0, 30, ..., 330, giving 12 copies; the extra 0.0001 keeps the
            ' last pitch inside the limit when the Single counter picks up rounding error.
            For i = 0 To (360.0001 - (360 / intNumberOfTeeth)) Step (360 / intNumberOfTeeth)
                For Each e In c
                    If TypeOf e Is LineCI Then
                        Dim ln As LineCI
                        ln = e
                        sngXs = ln.Xs
                        sngYs = ln.Ys
                        sngXe = ln.Xe
                        sngYe = ln.Ye
                        ' Each endpoint is rotated by i degrees about the origin, in place,
                        ' through its ByRef arguments, so the values are reloaded from the entity
                        ' for every tooth.
                        Call RotatePointDBL(sngXs, sngYs, 0, 0, i)
                        Call RotatePointDBL(sngXe, sngYe, 0, 0, i)

                        ' Coordinates are rounded to six decimals so that endpoints shared by
                        ' neighbouring entities print identically and the outline stays connected.
                        Call DrawDxfLine(Math.Round(sngXs, 6), Math.Round(sngYs, 6), Math.Round(sngXe, 6), Math.Round(sngYe, 6), ln.Layer, 0, tw2)

                    ElseIf TypeOf e Is ArcByCSECI Then
                        Dim ab As ArcByCSECI
                        ab = e
                        sngXs = ab.Xs
                        sngYs = ab.Ys
                        sngXe = ab.Xe
                        sngYe = ab.Ye
                        sngXc = ab.Xc
                        sngYc = ab.Yc
                        Call RotatePointDBL(sngXs, sngYs, 0, 0, i)
                        Call RotatePointDBL(sngXe, sngYe, 0, 0, i)
                        Call RotatePointDBL(sngXc, sngYc, 0, 0, i)
                        ' Direction 1 passes the start point before the end point; any other value
                        ' swaps them, so the arc writer always receives the endpoints in one fixed
                        ' order.
                        If ab.Direction = 1 Then
                            Call DrawDxfArcByCSE(sngXc, sngYc, sngXs, sngYs, sngXe, sngYe, ab.Layer, 0, tw2)
                        Else
                            Call DrawDxfArcByCSE(sngXc, sngYc, sngXe, sngYe, sngXs, sngYs, ab.Layer, 0, tw2)
                        End If
                    ElseIf TypeOf e Is SplineCI Then
                        Dim spl As SplineCI
                        spl = e
                        ' The spline goes to DrawDxfSplineByArcs with the unit sign pair 1, 1 and
                        ' without the pitch angle i.
                        Call DrawDxfSplineByArcs(spl, spl.Layer, tw2, 1, 1)
                    End If

                Next
            Next

            'Draw Keyway
            If S.dblBore(S) > 0 Then
                ' A plain bore becomes a single circle on layer "Bore"; any other keyway type
                ' draws the bore arc plus a three-sided slot on layer "KEYWAY".
                If S.Keyway = HubBore.BoreKeyway.Bore_only Then
                    Call DrawDxfCircle(0, 0, S.dblBore(S) / 2, "Bore", 0, tw2)
                Else
                    ' The sixth argument of each keyway entity is 1, 2, 3 and 4 in turn, so every
                    ' keyway record receives its own value.
                    intLayer = 1
                    Dim Ra As Double, a As Double, Ya As Double, Xs As Double, Ys As Double, Xe As Double, Ye As Double
                    Dim Xc As Double, Yc As Double, dbla As Single

                    ' Ra is half of dblKeyHeightALL and sets how far the slot's outer edge sits
                    ' beyond the point where the slot meets the bore.
                    Ra = S.dblKeyHeightALL / 2
                    Dim dblBoreDia As Double = S.dblBore(S)
                    Dim dblKeyW As Double = S.dblKeyWidth(S.Keyway, S.dblBore(S), S.Inch)
                    ' a is the X at which the slot's flat sides (Y = ±w/2) cross the bore circle.
                    ' For a 1.0 bore and a 0.25 key, a = √(0.25 − 0.015625) ≈ 0.4841; the key
                    ' width must not exceed the bore diameter or the root goes negative.
                    a = Math.Sqrt((dblBoreDia / 2) ^ 2 - (dblKeyW / 2) ^ 2)
                    ' The slot corners are (a, ±w/2) on the bore and (a+Ra, ±w/2) at the outer
                    ' edge, so the slot opens along +X.
                    Xs = a + Ra
                    Xe = Xs
                    Xc = a
                    Ya = dblKeyW / 2
                    Ys = dblKeyW / 2
                    Ye = -dblKeyW / 2
                    Yc = -dblKeyW / 2
                    ' By default the slot lies on the +X axis; On_Tooth_Center turns all four
                    ' corners together so the slot sits on a tooth centre instead.
                    If S.Keyway_Position = KeywayPos.On_Tooth_Center Then
                        ' Half a tooth pitch converted from radians to degrees (0.0174532925... is
                        ' π/180), negated: 20 teeth give −9°. dbla is a Single, so the angle
                        ' carries single precision.
                        dbla = -Math.PI / S.intNumberofTeeth / 0.017453292519943295
                        RotatePointDBL(a, Ya, 0, 0, dbla)
                        RotatePointDBL(Xs, Ys, 0, 0, dbla)
                        RotatePointDBL(Xe, Ye, 0, 0, dbla)
                        RotatePointDBL(Xc, Yc, 0, 0, dbla)
                    End If

                    ' The bore arc is centred at the origin and joins the two slot corners that
                    ' lie on the bore.
                    Call DrawDxfArcByCSE(0, 0, Math.Round(a, 6), Math.Round(Ya, 6), Math.Round(Xc, 6), Math.Round(Yc, 6), "KEYWAY", intLayer, tw2)
                    intLayer += 1
                    ' The three lines trace the slot from the lower bore corner out, across and
                    ' back to the upper bore corner, closing the outline with the arc.
                    Call DrawDxfLine(Math.Round(Xc, 6), Math.Round(Yc, 6), Math.Round(Xe, 6), Math.Round(Ye, 6), "KEYWAY", intLayer, tw2)
                    intLayer += 1
                    Call DrawDxfLine(Math.Round(Xe, 6), Math.Round(Ye, 6), Math.Round(Xs, 6), Math.Round(Ys, 6), "KEYWAY", intLayer, tw2)
                    intLayer += 1
                    Call DrawDxfLine(Math.Round(Xs, 6), Math.Round(Ys, 6), Math.Round(a, 6), Math.Round(Ya, 6), "KEYWAY", intLayer, tw2)
                    intLayer += 1
                End If
            End If

            ' ENDSEC closes ENTITIES, and the 0/EOF pair marks the end of the file. Flush and
            ' Close must follow before the file is offered for opening.
            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.WriteLine(" 0")
            tw2.WriteLine("EOF")
            tw2.WriteLine("")
            tw2.Flush()
            tw2.Close()
            Dim dlgResults As DialogResult
            ' The file name is shown in full so the user can see where the dialog actually saved
            ' it.
            dlgResults = MessageBox.Show(FileName & " was created.  Would you Like to open the file in the default DXF program?", "GearTrax", MessageBoxButtons.YesNo)
            If dlgResults = DialogResult.Yes Then
                Try
                    ' Process.Start opens the file in whatever program the shell associates with
                    ' .DXF; if launching fails, the exception is discarded and the file stays
                    ' written.
                    Process.Start(FileName)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' A reduced version of the tooth export: it writes only an ENTITIES section with no HEADER or
    ''' BLOCKS, puts every line and arc on layer "0", and writes nothing for circles or splines.
    ''' </summary>
    Public Sub DrawDXFTeethSimple(ByVal mySketch As SketchCI, ByVal intNumberOfTeeth As Short, ByVal strFileName As String)
        Dim sngXs, sngYs, sngXe, sngYe, sngXc, sngYc As Double
        Dim i As Single

        DefaultGTX.objGearTeq.SaveFileDialog1.FileName = strFileName
        DefaultGTX.objGearTeq.SaveFileDialog1.CheckFileExists = False
        DefaultGTX.objGearTeq.SaveFileDialog1.Filter = "GearTrax DXF Files *.DXF|*.DXF"
        DefaultGTX.objGearTeq.SaveFileDialog1.FilterIndex = 2
        If DefaultGTX.objGearTeq.SaveFileDialog1.ShowDialog = DialogResult.OK Then
            strFileName = DefaultGTX.objGearTeq.SaveFileDialog1.FileName
            Dim tw2 As TextWriter = Nothing
            Try
                tw2 = File.CreateText(strFileName)
            Catch exThrown As Exception
                MessageBox.Show("The DXF file Is Not available for writing.", "GearTrax", MessageBoxButtons.OK)
                Return
            End Try
            tw2.NewLine = vbCrLf
            ' With no HEADER section, the file carries no $MEASUREMENT value, so the reading
            ' program applies its own unit default.
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("ENTITIES")
            Dim c As Microsoft.VisualBasic.Collection

            c = mySketch.Entities
            Dim e As Object

            For i = 0 To (360.0001 - (360 / intNumberOfTeeth)) Step (360 / intNumberOfTeeth)
                For Each e In c
                    If TypeOf e Is LineCI Then
                        Dim ln As LineCI
                        ln = e
                        sngXs = ln.Xs
                        sngYs = ln.Ys
                        sngXe = ln.Xe
                        sngYe = ln.Ye
                        Call RotatePointDBL(sngXs, sngYs, 0, 0, i)
                        Call RotatePointDBL(sngXe, sngYe, 0, 0, i)
                        ' Same per-tooth rotation and six-decimal rounding as DrawDXFTeeth, but
                        ' written through the Simple writers with a fixed layer.
                        Call DrawDxfLineSimple(Math.Round(sngXs, 6), Math.Round(sngYs, 6), Math.Round(sngXe, 6), Math.Round(sngYe, 6), "0", tw2)

                    ElseIf TypeOf e Is ArcByCSECI Then
                        Dim ab As ArcByCSECI
                        ab = e
                        sngXs = ab.Xs
                        sngYs = ab.Ys
                        sngXe = ab.Xe
                        sngYe = ab.Ye
                        sngXc = ab.Xc
                        sngYc = ab.Yc
                        Call RotatePointDBL(sngXs, sngYs, 0, 0, i)
                        Call RotatePointDBL(sngXe, sngYe, 0, 0, i)
                        Call RotatePointDBL(sngXc, sngYc, 0, 0, i)
                        If ab.Direction = 1 Then
                            Call DrawDxfArcSimple(sngXc, sngYc, sngXs, sngYs, sngXe, sngYe, "0", tw2)
                        Else
                            Call DrawDxfArcSimple(sngXc, sngYc, sngXe, sngYe, sngXs, sngYs, "0", tw2)
                        End If
                    ElseIf TypeOf e Is CircleCI Then

                    End If
                Next
            Next



            ' Closing sequence identical to the full export.
            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.WriteLine(" 0")
            tw2.WriteLine("EOF")
            tw2.WriteLine("")
            tw2.Flush()
            tw2.Close()
            Dim dlgResults As DialogResult
            dlgResults = MessageBox.Show(strFileName & " was created.  Would you Like to open the file in the default DXF program?", "GearTrax", MessageBoxButtons.YesNo)
            If dlgResults = DialogResult.Yes Then
                Try
                    Process.Start(strFileName)
                Catch ex As Exception
                End Try
            End If


        End If
    End Sub

    ''' <summary>
    ''' Writes the sketch once, unrotated, as an ENTITIES-only file. Lines and arcs go on layer "0",
    ''' splines on "Edge1" and circles on "Tooth", whatever layer each entity carries.
    ''' </summary>
    Public Sub DrawDXFSketchSimple(ByVal mySketch As SketchCI, ByVal strFileName As String)
        Dim FileName As String = ""


        DefaultGTX.objGearTeq.SaveFileDialog1.FileName = FileName
        DefaultGTX.objGearTeq.SaveFileDialog1.CheckFileExists = False
        DefaultGTX.objGearTeq.SaveFileDialog1.Filter = "GearTrax DXF Files *.DXF|*.DXF"
        DefaultGTX.objGearTeq.SaveFileDialog1.FilterIndex = 2
        DefaultGTX.objGearTeq.SaveFileDialog1.FileName = strFileName
        If DefaultGTX.objGearTeq.SaveFileDialog1.ShowDialog = DialogResult.OK Then

            FileName = DefaultGTX.objGearTeq.SaveFileDialog1.FileName
            Dim tw2 As TextWriter = Nothing
            Try
                tw2 = File.CreateText(FileName)
            Catch exThrown As Exception
                MessageBox.Show("The DXF file Is Not available for writing.", "GearTrax", MessageBoxButtons.OK)
                Return
            End Try
            tw2.NewLine = vbCrLf
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("ENTITIES")
            Dim c As Microsoft.VisualBasic.Collection
            c = mySketch.Entities
            Dim e As Object
            ' Unlike the tooth routines, the arc coordinates here are passed to the writer
            ' unrounded; only line and circle values go through Math.Round.
            For Each e In c
                If TypeOf e Is LineCI Then
                    Dim ln As LineCI
                    ln = e

                    Call DrawDxfLineSimple(Math.Round(ln.Xs, 6), Math.Round(ln.Ys, 6), Math.Round(ln.Xe, 6), Math.Round(ln.Ye, 6), "0", tw2)

                ElseIf TypeOf e Is ArcByCSECI Then
                    Dim ab As ArcByCSECI
                    ab = e
                    If ab.Direction = 1 Then
                        Call DrawDxfArcSimple(ab.Xc, ab.Yc, ab.Xs, ab.Ys, ab.Xe, ab.Ye, "0", tw2)
                    Else

                        Call DrawDxfArcSimple(ab.Xc, ab.Yc, ab.Xe, ab.Ye, ab.Xs, ab.Ys, "0", tw2)
                    End If
                ElseIf TypeOf e Is SplineCI Then
                    ' The spline is passed as the untyped entity, with the unit sign pair 1, 1,
                    ' meaning no mirroring.
                    Call DrawDxfSplineByArcsSimple(e, "Edge1", tw2, 1, 1)
                ElseIf TypeOf e Is CircleCI Then
                    Dim circ As CircleCI
                    circ = e
                    Dim dblR As Double
                    dblR = circ.Diameter / 2
                    ' CircleCI stores a diameter, so it is halved here because the circle writer
                    ' takes a radius.
                    Call DrawDxfCircleBasic(Math.Round(circ.Xc, 6), Math.Round(circ.Yc, 6), Math.Round(dblR, 6), "Tooth", tw2)
                End If

            Next


            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.WriteLine(" 0")
            tw2.WriteLine("EOF")
            tw2.WriteLine("")
            tw2.Flush()
            tw2.Close()
            Dim dlgResults As DialogResult
            dlgResults = MessageBox.Show(FileName & " was created.  Would you Like to open the file in the default DXF program?", "GearTrax", MessageBoxButtons.YesNo)
            If dlgResults = DialogResult.Yes Then
                Try
                    Process.Start(FileName)
                Catch ex As Exception
                End Try
            End If


        End If
    End Sub

    ''' <summary>
    ''' Writes the sketch once with its own layers and can append mirrored copies. FlipX or FlipY
    ''' equal to −1 adds a copy reflected across the Y axis or the X axis respectively; when both
    ''' are −1, a third copy with both signs negated is added as well, so four outlines in all.
    ''' </summary>
    Public Sub DrawDXFSketch(ByVal mySketch As SketchCI, ByVal strFileName As String, ByVal myUnits As ciUnits, ByVal FlipX As Short, ByVal FlipY As Short)
        ' Zero is treated as 1 (no mirror); only the exact value −1 triggers a mirrored copy, and
        ' any other value is ignored.
        If FlipX = 0 Then
            FlipX = 1
        End If
        If FlipY = 0 Then
            FlipY = 1
        End If
        Dim FileName As String = ""

        'AutoCAD will not import the TABLES section from a DXF file

        DefaultGTX.objGearTeq.SaveFileDialog1.FileName = FileName
        DefaultGTX.objGearTeq.SaveFileDialog1.CheckFileExists = False
        DefaultGTX.objGearTeq.SaveFileDialog1.Filter = "GearTrax DXF Files *.DXF|*.DXF"
        DefaultGTX.objGearTeq.SaveFileDialog1.FilterIndex = 2
        DefaultGTX.objGearTeq.SaveFileDialog1.FileName = strFileName
        If DefaultGTX.objGearTeq.SaveFileDialog1.ShowDialog = DialogResult.OK Then

            FileName = DefaultGTX.objGearTeq.SaveFileDialog1.FileName
            Dim tw2 As TextWriter = Nothing
            Try
                tw2 = File.CreateText(FileName)
            Catch exThrown As Exception
                MessageBox.Show("The DXF file Is Not available for writing.", "GearTrax", MessageBoxButtons.OK)
                Return
            End Try
            ' File.CreateText either returns a writer or throws, so this check only matters if
            ' that call returns Nothing.
            If tw2 Is Nothing Then
                MessageBox.Show("File is nothing")
                Exit Sub
            End If
            ' The header and BLOCKS lines go out with the writer's default line ending; CRLF is
            ' set only further down, so later lines can use a different terminator.
            tw2.WriteLine("999")
            tw2.WriteLine(" DXF created by GearTrax")
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("HEADER")
            tw2.WriteLine(" 9")
            tw2.WriteLine("$MEASUREMENT")
            tw2.WriteLine(" 70")
            If myUnits = ciUnits.Inches Then
                tw2.WriteLine(" 0")
            Else
                tw2.WriteLine(" 1")
            End If
            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("BLOCKS")
            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.NewLine = vbCrLf
            tw2.WriteLine(" 0")
            tw2.WriteLine("SECTION")
            tw2.WriteLine(" 2")
            tw2.WriteLine("ENTITIES")
            Dim c As Microsoft.VisualBasic.Collection
            c = mySketch.Entities
            Dim e As Object
            ' The unmirrored pass writes every supported entity with its own layer name. The
            ' mirrored passes below reuse the same collection with sign changes only.
            For Each e In c
                If TypeOf e Is LineCI Then
                    Dim ln As LineCI
                    ln = e

                    Call DrawDxfLine(Math.Round(ln.Xs, 6), Math.Round(ln.Ys, 6), Math.Round(ln.Xe, 6), Math.Round(ln.Ye, 6), ln.Layer, 0, tw2)

                ElseIf TypeOf e Is ArcByCSECI Then
                    Dim ab As ArcByCSECI
                    ab = e
                    If ab.Direction = 1 Then
                        Call DrawDxfArcByCSE(ab.Xc, ab.Yc, ab.Xs, ab.Ys, ab.Xe, ab.Ye, ab.Layer, 0, tw2)
                    Else

                        Call DrawDxfArcByCSE(ab.Xc, ab.Yc, ab.Xe, ab.Ye, ab.Xs, ab.Ys, ab.Layer, 0, tw2)
                    End If
                ElseIf TypeOf e Is CircleCI Then
                    Dim cir As CircleCI
                    cir = e
                    Dim dblR As Double
                    dblR = cir.Diameter / 2
                    Call DrawDxfCircle(Math.Round(cir.Xc, 6), Math.Round(cir.Yc, 6), Math.Round(dblR, 6), cir.Layer, 0, tw2)
                ElseIf TypeOf e Is SplineCI Then
                    Dim spl As SplineCI
                    spl = e
                    Call DrawDxfSplineByArcs(spl, spl.Layer, tw2, 1, 1)
                End If
            Next

            ' Mirroring across the Y axis negates every X, centre included.
            If FlipX = -1 Then
                For Each e In c
                    If TypeOf e Is LineCI Then
                        Dim ln As LineCI
                        ln = e

                        Call DrawDxfLine(Math.Round(-ln.Xs, 6), Math.Round(ln.Ys, 6), Math.Round(-ln.Xe, 6), Math.Round(ln.Ye, 6), ln.Layer, 0, tw2)

                    ElseIf TypeOf e Is ArcByCSECI Then
                        Dim ab As ArcByCSECI
                        ab = e
                        ' A mirror reverses the sweep, so the ends are passed the other way round.
                        If ab.Direction = 1 Then
                            Call DrawDxfArcByCSE(-ab.Xc, ab.Yc, -ab.Xe, ab.Ye, -ab.Xs, ab.Ys, ab.Layer, 0, tw2)
                        Else

                            Call DrawDxfArcByCSE(-ab.Xc, ab.Yc, -ab.Xs, ab.Ys, -ab.Xe, ab.Ye, ab.Layer, 0, tw2)
                        End If
                    ElseIf TypeOf e Is CircleCI Then
                        Dim cir As CircleCI
                        cir = e
                        ' Circles on layer "Bore" and splines on layer "MajorDia" are skipped in
                        ' every mirrored pass, so each is written only by the unmirrored pass.
                        If cir.Layer <> "Bore" Then
                            Dim dblR As Double
                            dblR = cir.Diameter / 2
                            Call DrawDxfCircle(Math.Round(-cir.Xc, 6), Math.Round(cir.Yc, 6), Math.Round(dblR, 6), cir.Layer, 0, tw2)
                        End If
                    ElseIf TypeOf e Is SplineCI Then
                        Dim spl As SplineCI
                        spl = e
                        ' The sign pair −1, 1 tells the spline writer to negate X, matching the
                        ' lines and arcs of this pass.
                        If spl.Layer <> "MajorDia" Then
                            Call DrawDxfSplineByArcs(spl, spl.Layer, tw2, -1, 1)
                        End If
                    End If
                Next
            End If

            ' Mirroring across the X axis negates every Y; as with the X mirror, the sweep
            ' reverses, so the arc endpoints are swapped here too.
            If FlipY = -1 Then
                For Each e In c
                    If TypeOf e Is LineCI Then
                        Dim ln As LineCI
                        ln = e

                        Call DrawDxfLine(Math.Round(ln.Xs, 6), Math.Round(-ln.Ys, 6), Math.Round(ln.Xe, 6), Math.Round(-ln.Ye, 6), ln.Layer, 0, tw2)

                    ElseIf TypeOf e Is ArcByCSECI Then
                        Dim ab As ArcByCSECI
                        ab = e
                        If ab.Direction = 1 Then
                            Call DrawDxfArcByCSE(ab.Xc, -ab.Yc, ab.Xe, -ab.Ye, ab.Xs, -ab.Ys, ab.Layer, 0, tw2)
                        Else

                            Call DrawDxfArcByCSE(ab.Xc, -ab.Yc, ab.Xs, -ab.Ys, ab.Xe, -ab.Ye, ab.Layer, 0, tw2)
                        End If
                    ElseIf TypeOf e Is CircleCI Then
                        Dim cir As CircleCI
                        cir = e
                        If cir.Layer <> "Bore" Then
                            Dim dblR As Double
                            dblR = cir.Diameter / 2
                            Call DrawDxfCircle(Math.Round(cir.Xc, 6), Math.Round(-cir.Yc, 6), Math.Round(dblR, 6), cir.Layer, 0, tw2)
                        End If
                    ElseIf TypeOf e Is SplineCI Then
                        Dim spl As SplineCI
                        spl = e
                        If spl.Layer <> "MajorDia" Then
                            Call DrawDxfSplineByArcs(spl, spl.Layer, tw2, 1, -1)
                        End If
                    End If
                Next

            End If

            ' With both flips set, this pass adds a copy with X and Y both negated, in addition to
            ' the two single-mirror copies already written.
            If FlipX = -1 And FlipY = -1 Then
                For Each e In c
                    If TypeOf e Is LineCI Then
                        Dim ln As LineCI
                        ln = e

                        Call DrawDxfLine(Math.Round(-ln.Xs, 6), Math.Round(-ln.Ys, 6), Math.Round(-ln.Xe, 6), Math.Round(-ln.Ye, 6), ln.Layer, 0, tw2)

                    ElseIf TypeOf e Is ArcByCSECI Then
                        Dim ab As ArcByCSECI
                        ab = e
                        ' Two mirrors together equal a 180° rotation, which keeps the sweep
                        ' direction, so the endpoints stay in their original order, unlike the
                        ' single-mirror passes.
                        If ab.Direction = 1 Then
                            Call DrawDxfArcByCSE(-ab.Xc, -ab.Yc, -ab.Xs, -ab.Ys, -ab.Xe, -ab.Ye, ab.Layer, 0, tw2)
                        Else

                            Call DrawDxfArcByCSE(-ab.Xc, -ab.Yc, -ab.Xe, -ab.Ye, -ab.Xs, -ab.Ys, ab.Layer, 0, tw2)
                        End If
                    ElseIf TypeOf e Is CircleCI Then
                        Dim cir As CircleCI
                        cir = e
                        If cir.Layer <> "Bore" Then
                            Dim dblR As Double
                            dblR = cir.Diameter / 2
                            Call DrawDxfCircle(Math.Round(-cir.Xc, 6), Math.Round(-cir.Yc, 6), Math.Round(dblR, 6), cir.Layer, 0, tw2)
                        End If
                    ElseIf TypeOf e Is SplineCI Then
                        Dim spl As SplineCI
                        spl = e
                        If spl.Layer <> "MajorDia" Then
                            Call DrawDxfSplineByArcs(spl, spl.Layer, tw2, -1, -1)
                        End If
                    End If
                Next
            End If

            tw2.WriteLine(" 0")
            tw2.WriteLine("ENDSEC")
            tw2.WriteLine(" 0")
            tw2.WriteLine("EOF")
            tw2.WriteLine("")
            tw2.Flush()
            tw2.Close()
            Dim dlgResults As DialogResult
            dlgResults = MessageBox.Show(FileName & " was created.  Would you Like to open the file in the default DXF program?", "GearTrax", MessageBoxButtons.YesNo)
            If dlgResults = DialogResult.Yes Then
                Try
                    Process.Start(FileName)
                Catch ex As Exception
                End Try
            End If


        End If
    End Sub

    ''' <summary>
    ''' Writes one LINE entity with no leading or trailing section markers; the next " 0" group
    ''' written by any caller is what ends this record.
    ''' </summary>
    Public Sub DrawDxfLineBasic(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Layer As String, ByVal mySW As TextWriter)
        ' At most nine decimals with no grouping separator: 0.1234567891 prints as 0.123456789,
        ' and trailing zeros are dropped, so 1.50 prints as 1.5.
        Dim strNum As String = "0.#########"

        mySW.WriteLine(" 0")
        mySW.WriteLine("LINE")
        ' Group 8 is the layer name, groups 10/20 are the start X/Y and groups 11/21 are the end
        ' X/Y.
        mySW.WriteLine("8")
        mySW.WriteLine(Layer)
        mySW.WriteLine("10")
        ' Format follows the current culture, so a comma decimal separator is turned back into the
        ' period that DXF requires; since the pattern has no grouping, the decimal separator is
        ' the only comma that can occur.
        mySW.WriteLine(" " & Replace(Format(X1, strNum), ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Format(Y1, strNum), ",", "."))
        mySW.WriteLine("11")
        mySW.WriteLine(" " & Replace(Format(X2, strNum), ",", "."))
        mySW.WriteLine("21")
        mySW.WriteLine(" " & Replace(Format(Y2, strNum), ",", "."))
    End Sub
End Module
