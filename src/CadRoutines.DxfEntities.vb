' Writes DXF entities (lines, arcs, circles and splines) to a caller-supplied TextWriter, one
' group code and one value per line, and builds a SolidWorks sketch for a tooth profile. The full
' writers emit handle, owner, AcDbEntity subclass, linetype, colour and lineweight groups, while
' the Simple and Basic writers emit only the layer and the geometry. Spline data arrives from
' SplineCI.DB as a flat array of x,y pairs, and the by-arcs routines feed it three points at a
' time to the 3-point arc writers. No section header or EOF record is written here, so the caller
' must place these calls inside an ENTITIES section it opens and closes itself.
Imports System.Math
Imports GearTrax.CadRoutines
Imports GearTrax.PartFeaturesALL
Imports GearTrax.WireFeatures
Imports GearTrax.DrawingsFeatures
Imports SldWorks
Imports SwConst
Imports SolidWorks.Interop.swpublished
Imports System.Data.OleDb

Partial Module CadRoutines

#Region "DXF"
  ''' <summary>
  ''' Writes a LINE with handle and subclass groups, then the start point (codes 10/20) and the end
  ''' point (codes 11/21). No Z codes are written, so the line lies in the XY plane.
  ''' </summary>
  Public Sub DrawDxfLine(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Layer As String, ByVal myEntityNumber As Int16, ByVal mySW As System.IO.TextWriter)
    mySW.WriteLine(" 0")
    mySW.WriteLine("LINE")
    mySW.WriteLine("  5")
    ' The handle is the entity number in hexadecimal, so entity 26 is written as " 1A". Callers
    ' are responsible for making handles unique within the file.
    mySW.WriteLine(" " & Hex(myEntityNumber).ToString)
    mySW.WriteLine("330")
    mySW.WriteLine("1F")
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbEntity")
    mySW.WriteLine("  8")
    mySW.WriteLine(Layer)
    mySW.WriteLine("  6")
    mySW.WriteLine("Continuous")
    ' Group 62 carries the colour number and group 370 the lineweight; both are fixed for every
    ' entity this module writes.
    mySW.WriteLine(" 62")
    mySW.WriteLine("  7")
    mySW.WriteLine("370")
    mySW.WriteLine("  25")
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbLine")
    mySW.WriteLine("10")
    Dim sFormat As String
    sFormat = "0.#########"
    ' The format keeps up to nine decimals and drops trailing zeros, so 2.5 gives "2.5" and 3
    ' gives "3". Replacing commas keeps the output valid under locales that use a comma as the
    ' decimal separator, where Format would give "2,5"; DXF requires a period.
    mySW.WriteLine(" " & Replace(Format(X1, sFormat), ",", "."))
    mySW.WriteLine("20")
    mySW.WriteLine(" " & Replace(Format(Y1, sFormat), ",", "."))
    mySW.WriteLine("11")
    mySW.WriteLine(" " & Replace(Format(X2, sFormat), ",", "."))
    mySW.WriteLine("21")
    mySW.WriteLine(" " & Replace(Format(Y2, sFormat), ",", "."))
  End Sub
  ''' <summary>
  ''' Minimal LINE record with only the layer and the endpoints. It carries no handle, which is why
  ''' it takes no entity number.
  ''' </summary>
  Public Sub DrawDxfLineSimple(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Layer As String, ByVal mySW As System.IO.TextWriter)
    mySW.WriteLine(" 0")
    mySW.WriteLine("LINE")
    mySW.WriteLine("8")
    mySW.WriteLine(Layer)
    mySW.WriteLine("10")
    Dim sFormat As String
    sFormat = "0.#########"
    mySW.WriteLine(" " & Replace(Format(X1, sFormat), ",", "."))
    mySW.WriteLine("20")
    mySW.WriteLine(" " & Replace(Format(Y1, sFormat), ",", "."))
    mySW.WriteLine("11")
    mySW.WriteLine(" " & Replace(Format(X2, sFormat), ",", "."))
    mySW.WriteLine("21")
    mySW.WriteLine(" " & Replace(Format(Y2, sFormat), ",", "."))
  End Sub
  ''' <summary>
  ''' Minimal ARC defined by its centre, a start point and an end point. The end point sets only the
  ''' end angle, not the radius.
  ''' </summary>
  Public Sub DrawDxfArcSimple(ByVal Xc As Double, ByVal Yc As Double, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal Layer As String, ByVal mySW As System.IO.TextWriter)
    Dim dblRadius As Double
    ' The radius is the distance from the centre to the start point; for example, centre (0,0) and
    ' start (3,4) give 5. An end point that lies at a different distance is not checked.
    dblRadius = Sqrt((Xc - Xs) ^ 2 + (Yc - Ys) ^ 2)
    mySW.WriteLine(" 0")
    mySW.WriteLine("ARC")
    mySW.WriteLine("8")
    mySW.WriteLine(Layer)
    mySW.WriteLine("10")
    Dim sFormat As String
    sFormat = "0.#########"
    mySW.WriteLine(" " & Replace(Format(Xc, sFormat), ",", "."))
    mySW.WriteLine("20")
    mySW.WriteLine(" " & Replace(Format(Yc, sFormat), ",", "."))
    mySW.WriteLine("40")
    mySW.WriteLine(" " & Replace(Format(dblRadius, sFormat), ",", "."))
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbArc")
    mySW.WriteLine("50")
    Dim intAngle1 As Double
    ' DXF reads group 50 as the start angle and group 51 as the end angle, with the arc drawn
    ' counterclockwise between them. The order of the start and end points therefore decides which
    ' side of the circle is drawn.
    intAngle1 = CalculateLineAngle(Xc, Yc, Xs, Ys)
    mySW.WriteLine(" " & Replace(Format(intAngle1, sFormat), ",", "."))
    mySW.WriteLine("51")
    Dim intAngle2 As Double
    intAngle2 = CalculateLineAngle(Xc, Yc, Xe, Ye)
    mySW.WriteLine(" " & Replace(Format(intAngle2, sFormat), ",", "."))
  End Sub
  Public Sub CreateDXF_Spline(ByVal db1() As Double, ByVal Layer As String, ByVal mySW As System.IO.TextWriter)
  End Sub
  Public Sub DrawDxfCircleBasic(ByVal X As Double, ByVal Y As Double, ByVal Radius As Double, ByVal Layer As String, ByVal mySW As System.IO.TextWriter)
    mySW.WriteLine(" 0")
    mySW.WriteLine("CIRCLE")
    mySW.WriteLine("8")      'has no handle, entity number or flags 
    mySW.WriteLine(Layer)
    mySW.WriteLine("10")
    Dim sFormat As String
    sFormat = "0.#########"
    mySW.WriteLine(" " & Replace(Format(X, sFormat), ",", "."))
    mySW.WriteLine("20")
    mySW.WriteLine(" " & Replace(Format(Y, sFormat), ",", "."))
    mySW.WriteLine("40")
    mySW.WriteLine(" " & Replace(Format(Radius, sFormat), ",", "."))
  End Sub
  ''' <summary>
  ''' Full CIRCLE record with handle, owner and subclass groups. Unlike DrawDxfCircleBasic, it also
  ''' writes a Z of 0 under code 30.
  ''' </summary>
  Public Sub DrawDxfCircle(ByVal X As Double, ByVal Y As Double, ByVal Radius As Double, ByVal Layer As String, ByVal myEntityNumber As Int16, ByVal mySW As System.IO.TextWriter)
    mySW.WriteLine(" 0")
    mySW.WriteLine("CIRCLE")
    mySW.WriteLine("  5")
    mySW.WriteLine(" " & Hex(myEntityNumber).ToString)
    mySW.WriteLine("330")
    mySW.WriteLine("1F")
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbEntity")
    mySW.WriteLine("  8")
    mySW.WriteLine(Layer)
    mySW.WriteLine("  6")
    mySW.WriteLine("Continuous")
    mySW.WriteLine(" 62")
    mySW.WriteLine("  7")
    mySW.WriteLine("370")
    mySW.WriteLine("  25")
    mySW.WriteLine("100")
    Dim sFormat As String
    sFormat = "0.#########"
    mySW.WriteLine("AcDbCircle")
    mySW.WriteLine("10")
    mySW.WriteLine(" " & Replace(Format(X, sFormat), ",", "."))
    mySW.WriteLine("20")
    mySW.WriteLine(" " & Replace(Format(Y, sFormat), ",", "."))
    mySW.WriteLine("30")
    mySW.WriteLine(" 0")
    mySW.WriteLine("40")
    mySW.WriteLine(" " & Replace(Format(Radius, sFormat), ",", "."))
  End Sub
  ''' <summary>
  ''' Full ARC record built from the centre, start and end points. The radius is again taken from
  ''' the start point, and angle order follows the same counterclockwise rule as DrawDxfArcSimple.
  ''' </summary>
  Public Sub DrawDxfArcByCSE(ByVal Xc As Double, ByVal Yc As Double, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal Layer As String, ByVal myEntityNumber As Int16, ByVal mySW As System.IO.TextWriter)
    Dim sFormat As String, intAngle1 As Double, intAngle2 As Double
    Dim dblRadius As Double
    dblRadius = Sqrt((Xc - Xs) ^ 2 + (Yc - Ys) ^ 2)
    mySW.WriteLine(" 0")
    mySW.WriteLine("ARC")
    mySW.WriteLine("   5")
    mySW.WriteLine(" " & Hex(myEntityNumber).ToString)
    mySW.WriteLine("330")
    mySW.WriteLine("1F")
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbEntity")
    mySW.WriteLine("  8")
    mySW.WriteLine(Layer)
    mySW.WriteLine("  6")
    mySW.WriteLine("Continuous")
    mySW.WriteLine(" 62")
    mySW.WriteLine("  7")
    mySW.WriteLine("370")
    mySW.WriteLine("   25")
    mySW.WriteLine("100")
    ' An ARC carries the AcDbCircle subclass (centre and radius) before the AcDbArc subclass
    ' (angles), so the two markers must stay in this order.
    mySW.WriteLine("AcDbCircle")
    mySW.WriteLine("10")
    sFormat = "0.#########"
    mySW.WriteLine(" " & Replace(Format(Xc, sFormat), ",", "."))
    mySW.WriteLine("20")
    mySW.WriteLine(" " & Replace(Format(Yc, sFormat), ",", "."))
    mySW.WriteLine("30")
    mySW.WriteLine(" 0")
    mySW.WriteLine("40")
    mySW.WriteLine(" " & Replace(Format(dblRadius, sFormat), ",", "."))
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbArc")

    mySW.WriteLine("50")
    intAngle1 = CalculateLineAngle(Xc, Yc, Xs, Ys)
    intAngle2 = CalculateLineAngle(Xc, Yc, Xe, Ye)
    mySW.WriteLine(" " & Replace(Format(intAngle1, sFormat), ",", "."))
    mySW.WriteLine("51")
    mySW.WriteLine(" " & Replace(Format(intAngle2, sFormat), ",", "."))
  End Sub 'Pass center + start & end (or angle and center + end)
  ''' <summary>
  ''' Writes one SPLINE entity defined by fit points only. It uses degree 3, no knots and no control
  ''' points, so the reading program rebuilds the curve through the points.
  ''' </summary>
  Public Sub DrawDxfSpline(ByVal mySpline As SplineCI, ByVal Layer As String, ByVal myEntityNumber As Int16, ByVal mySW As System.IO.TextWriter)
    Dim db1() As Double
    db1 = mySpline.DB

    mySW.WriteLine(" 0")
    mySW.WriteLine("SPLINE")
    mySW.WriteLine("  5")
    mySW.WriteLine(" " & Hex(myEntityNumber).ToString)
    mySW.WriteLine("330")
    mySW.WriteLine("1F")
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbEntity")
    mySW.WriteLine("  8")
    mySW.WriteLine(Layer)
    mySW.WriteLine("  6")
    mySW.WriteLine("Continuous")
    mySW.WriteLine(" 62")
    mySW.WriteLine("  7")
    mySW.WriteLine("370")

    mySW.WriteLine("  25")
    mySW.WriteLine("100")
    mySW.WriteLine("AcDbSpline")
    ' Codes 210/220/230 give the normal vector (0,0,1), which places the spline in the XY plane.
    mySW.WriteLine("210")
    mySW.WriteLine("0.0")
    mySW.WriteLine("220")
    mySW.WriteLine("0.0")
    mySW.WriteLine("230")
    mySW.WriteLine("1.0")
    mySW.WriteLine("70")
    mySW.WriteLine("1032")
    mySW.WriteLine("71")
    mySW.WriteLine("   3")
    mySW.WriteLine("72")
    mySW.WriteLine("   0")
    mySW.WriteLine("73")
    mySW.WriteLine("   0")
    mySW.WriteLine("74")
    ' This is the fit point count, computed as half the number of doubles; a DB of 40 values gives
    ' 20. Because "/" yields a Double, an odd-length DB would write a fractional count.
    mySW.WriteLine((db1.Length / 2).ToString)
    ' Codes 42, 43 and 44 are the knot, control point and fit tolerances written for the spline.
    mySW.WriteLine("42")
    mySW.WriteLine("0.00000001")
    mySW.WriteLine("43")
    mySW.WriteLine("0.00000001")
    mySW.WriteLine("44")
    mySW.WriteLine("0.0000000001")
    Dim i As Int16
    ' The loop steps through x,y pairs; with 40 values, i runs 0, 2, … 38 and writes 20 points,
    ' each with Z fixed at 0.0. Str always uses a period and adds a leading space to positive
    ' numbers, so the Replace here changes nothing.
    For i = 0 To db1.Length - 2 Step 2
      mySW.WriteLine("11")
      mySW.WriteLine(" " & Replace(Str(db1(i)), ",", "."))
      mySW.WriteLine("21")
      mySW.WriteLine(" " & Replace(Str(db1(i + 1)), ",", "."))
      mySW.WriteLine("31")
      mySW.WriteLine("0.0")
    Next
  End Sub
  ''' <summary>
  ''' Approximates a spline with full ARC entities, three DB points per arc, where each arc's end
  ''' point is the next arc's start point. FlipX and FlipY multiply every x or y, so passing -1
  ''' mirrors the curve about that axis and passing 1 leaves it unchanged.
  ''' </summary>
  Public Sub DrawDxfSplineByArcs(ByVal mySpline As SplineCI, ByVal Layer As String, ByVal mySW As System.IO.TextWriter, ByVal FlipX As Int16, ByVal FlipY As Int16)
    Dim db1() As Double, intEntityNumber As Int16
    intEntityNumber = 1
    db1 = mySpline.DB
    Dim i As Int16
    ' Each step of 4 doubles advances two points. With 10 doubles (5 points), i takes the values 0
    ' and 4, giving arcs through points 0-1-2 and 2-3-4. The loop then ends with i = 8.
    For i = 0 To db1.Length - 5 Step 4
      DrawDxfArcBy3Points(db1(i) * FlipX, db1(i + 1) * FlipY, db1(i + 2) * FlipX, db1(i + 3) * FlipY, db1(i + 4) * FlipX, db1(i + 5) * FlipY, Layer, intEntityNumber, mySW)
      intEntityNumber += 1S
    Next
    ' An even point count leaves one point with no arc, which is joined by a straight line. With 8
    ' doubles, the only arc uses points 0-1-2 and i ends at 4; since 4 < 5, a line is drawn from
    ' point 2 to point 3. With 10 doubles, i = 8 is not below 7, so no line is drawn.
    If i < db1.Length - 3 Then
      DrawDxfLine(db1(db1.Length - 4) * FlipX, db1(db1.Length - 3) * FlipY, db1(db1.Length - 2) * FlipX, db1(db1.Length - 1) * FlipY, Layer, intEntityNumber, mySW)
      intEntityNumber += 1
    End If
  End Sub
  ''' <summary>
  ''' Same point stepping and trailing-line rule as DrawDxfSplineByArcs, but it writes minimal arc
  ''' and line records.
  ''' </summary>
  Public Sub DrawDxfSplineByArcsSimple(ByVal mySpline As SplineCI, ByVal Layer As String, ByVal mySW As System.IO.TextWriter, ByVal FlipX As Int16, ByVal FlipY As Int16)
    Dim db1() As Double, intEntityNumber As Int16
    intEntityNumber = 1
    db1 = mySpline.DB
    Dim i As Int16
    For i = 0 To db1.Length - 5 Step 4
      DrawDxfArcBy3PointsSimple(db1(i) * FlipX, db1(i + 1) * FlipY, db1(i + 2) * FlipX, db1(i + 3) * FlipY, db1(i + 4) * FlipX, db1(i + 5) * FlipY, Layer, intEntityNumber, mySW)
      intEntityNumber = 1
    Next
    If i < db1.Length - 3 Then
      DrawDxfLineSimple(db1(db1.Length - 4) * FlipX, db1(db1.Length - 3) * FlipY, db1(db1.Length - 2) * FlipX, db1(db1.Length - 1) * FlipY, Layer, mySW)
      intEntityNumber += 1
    End If
  End Sub
  ''' <summary>
  ''' Draws an arc through three points, where the middle point sets the bulge and the outer points
  ''' are the ends. If the points are collinear, it writes a full LINE from the first point to the
  ''' third instead.
  ''' </summary>
  Public Sub DrawDxfArcBy3Points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal Layer As String, ByVal intEntityNumber As Int16, ByVal mySW As System.IO.TextWriter)
    Dim dblA As Double, myPT1 As PointF, myPT2 As PointF, myPT3 As PointF
    ' dblA is twice the signed area of the triangle formed by the three points. For (0,0), (1,1),
    ' (2,2) it is 0*(1-2) + 1*(2-0) + 2*(0-1) = 0, so those points produce a line. The 0.000001
    ' threshold also treats nearly straight triples as lines.
    dblA = x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)
    If Math.Abs(dblA) < 0.000001 Then
      DrawDxfLine(x1, y1, x3, y3, Layer, intEntityNumber, mySW)
    Else
      ' PointF stores Single values, so coordinates keep only about seven significant digits
      ' before the arc is fitted.
      myPT1.X = CSng(x1) : myPT1.Y = CSng(y1)
      myPT2.X = CSng(x2) : myPT2.Y = CSng(y2)
      myPT3.X = CSng(x3) : myPT3.Y = CSng(y3)
      Dim tArc(4) As Double
      ' The returned array is read as centre x, centre y, radius, start angle and end angle, in
      ' that order, which matches the group codes 10, 20, 40, 50 and 51 written below.
      tArc = ArcForDXFfrom3Points(myPT1, myPT2, myPT3)
      mySW.WriteLine(" 0")
      mySW.WriteLine("ARC")
      mySW.WriteLine("  5")
      mySW.WriteLine(intEntityNumber.ToString)
      mySW.WriteLine("330")
      mySW.WriteLine("1F")
      mySW.WriteLine("100")
      mySW.WriteLine("AcDbEntity")
      mySW.WriteLine("  8")
      mySW.WriteLine(Layer)
      mySW.WriteLine("  6")
      mySW.WriteLine("Continuous")
      mySW.WriteLine(" 62")
      mySW.WriteLine("  7")
      mySW.WriteLine("370")

      mySW.WriteLine("   25")
      mySW.WriteLine("100")
      mySW.WriteLine("AcDbCircle")
      mySW.WriteLine("10")
      ' Each value is rounded to six decimals before it is written.
      mySW.WriteLine(" " & Replace(Str(Math.Round(tArc(0), 6).ToString), ",", "."))
      mySW.WriteLine("20")
      mySW.WriteLine(" " & Replace(Str(Math.Round(tArc(1), 6).ToString), ",", "."))
      mySW.WriteLine("30")
      mySW.WriteLine("0.0")
      mySW.WriteLine("40")
      mySW.WriteLine(" " & Replace(Str(Math.Round(tArc(2), 6).ToString), ",", "."))
      mySW.WriteLine("100")
      mySW.WriteLine("AcDbArc")
      mySW.WriteLine("50")
      mySW.WriteLine(" " & Replace(Str(Math.Round(tArc(3), 6).ToString), ",", "."))
      mySW.WriteLine("51")
      mySW.WriteLine(" " & Replace(Str(Math.Round(tArc(4), 6).ToString), ",", "."))
    End If
  End Sub
  ''' <summary>
  ''' Minimal-record version of DrawDxfArcBy3Points. It tests for a straight line only by an exact
  ''' zero area, so nearly collinear points still go to ArcForDXFfrom3Points. Its collinear case
  ''' calls the full DrawDxfLine, so only that entity carries a handle.
  ''' </summary>
  Public Sub DrawDxfArcBy3PointsSimple(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal Layer As String, ByVal myEntityNumber As Int16, ByVal mySW As System.IO.TextWriter)
    Dim dblA As Double, myPT1 As PointF, myPT2 As PointF, myPT3 As PointF
    dblA = x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)
    If dblA = 0 Then
      DrawDxfLine(x1, y1, x3, y3, Layer, myEntityNumber, mySW)
    Else
      myPT1.X = CSng(x1) : myPT1.Y = CSng(y1)
      myPT2.X = CSng(x2) : myPT2.Y = CSng(y2)
      myPT3.X = CSng(x3) : myPT3.Y = CSng(y3)
      Dim tArc(4) As Double
      tArc = ArcForDXFfrom3Points(myPT1, myPT2, myPT3)
      mySW.WriteLine(" 0")
      mySW.WriteLine("ARC")
      mySW.WriteLine("8")
      mySW.WriteLine(Layer)
      mySW.WriteLine("10")
      Dim sFormat As String
      sFormat = "0.#########"
      mySW.WriteLine(" " & Replace(Format(tArc(0), sFormat), ",", "."))
      mySW.WriteLine("20")
      mySW.WriteLine(" " & Replace(Format(tArc(1), sFormat), ",", "."))
      mySW.WriteLine("30")
      mySW.WriteLine(" 0")
      mySW.WriteLine("40")
      mySW.WriteLine(" " & Replace(Format(tArc(2), sFormat), ",", "."))
      mySW.WriteLine("50")
      mySW.WriteLine(" " & Replace(Format(tArc(3), sFormat), ",", "."))
      mySW.WriteLine("51")
      mySW.WriteLine(" " & Replace(Format(tArc(4), sFormat), ",", "."))
    End If
  End Sub
#End Region
#Region "SolidWorks Tooth"
  ''' <summary>
  ''' Builds a sketch from a collection, using only the items that are SplineCI and ignoring every
  ''' other type. It returns the named sketch, or Nothing when the collection is Nothing.
  ''' </summary>
  Public Function DrawSketchLegacyToothSW(ByVal objPart As Object, ByVal Col As Collection, ByVal mPlane As PlanesCI, ByVal objPlane As Object, ByRef objRevolveEntity As Object, ByVal strName As String, ByVal mAxis As LineCI, ByVal mUnits As Double, ByVal RotateRad As Single, ByVal blnInternal As Boolean) As Object
    Dim objSketchSegment As Object, objSketch As Object
    Dim i As Int16

    'a tooth consisting of only a mySpline
    If Col Is Nothing Then Return Nothing
    frmGearTrax.DrawStatusText("Creating " + strName)
    Dim mySketchSegArray(Col.Count) As SldWorks.SketchSegment
    objSketch = New Object
    ' When the target is the active sketch, the passed objPlane is used as the sketch itself; in
    ' every other case, a new sketch is inserted on the chosen plane.
    If mPlane = PlanesCI.ActiveSketch Then objSketch = objPlane Else objSketch = InsertNewSketch(objPart, mPlane, objPlane)
    For Each objSketchSegment In Col
      If TypeOf (objSketchSegment) Is SplineCI Then
        Dim mySpline As SplineCI = DirectCast(objSketchSegment, SplineCI)
        Dim objNewEntity As New Object
        ' A 2D spline is converted to a series of arcs only when the options ask for arc-based
        ' teeth. Every other spline, including any 3D spline, is sent whole to CreateSplineCI.
        If mySpline.Is2d And objOptions.Tooth_Creation = Options.enmToothCreation.With_Arcs Then
          objNewEntity = CreateSeriesofArcs(objPart, objSketch, mySpline.DB(), mUnits, mySpline.Construction, objOptions.Constrain_Involute_Sketch, RotateRad)
        Else
          ' All of DB is copied. A DB of 40 values gives myNewArray = 39, and
          ' uNew holds DB(0) to DB(39).
          Dim myNewArray As Int16 = CShort(mySpline.DB.Length - 1), uNew(myNewArray) As Double
          For i = 0 To myNewArray
            uNew(i) = mySpline.DB(i)
          Next
          objNewEntity = CreateSplineCI(objPart, objSketch, mySpline.intSplineNumber, mySpline.dblSimplify, uNew, mUnits, mySpline.Is2d, mySpline.Construction, objOptions.Constrain_Involute_Sketch, RotateRad)
        End If
      End If
    Next
    ' Naming happens after all entities are added, and it uses the same sketch object that is
    ' returned, whether that sketch was passed in or newly created.
    SetName(objSketch, strName)
    Return objSketch
  End Function

#End Region

End Module
