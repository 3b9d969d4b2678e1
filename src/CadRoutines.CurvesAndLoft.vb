' Builds curves and lofts in a SolidWorks part through late-bound calls on Object, which Option
' Strict Off allows to resolve at run time. Guide curves are written point by point between
' InsertCurveFileBegin and InsertCurveFileEnd and then named; a curve named this way can be picked
' by InsertLoft through strGuideCurve. Splines are fed one point per SketchSpline call, whose
' first argument counts the points still to come, so the call that passes 0 ends the spline. Every
' coordinate is multiplied by mUnits before it reaches the CAD API, and the arc and circle helpers
' share ConstructionCI to mark construction geometry.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SldWorks
Imports System.Runtime.InteropServices

Partial Module CadRoutines

    ''' <summary>
    ''' Each item of colPoints is indexed 0, 1, 2 as X, Y, Z. The return values of the CAD calls are
    ''' not acted on, and the function always returns Nothing.
    ''' </summary>
    Function CreateGuideCurveCI(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal colPoints As Collection, ByVal myName As String, ByVal mUnits As Double) As Object

        frmGearTrax.DrawStatusText("Creating guide curve: " & myName)
        objCadPart.ClearSelection()
        objCadPart.InsertCurveFileBegin()
        Dim myResult As Boolean
        For Each myPoint In colPoints
            myResult = objCadPart.InsertCurveFilePoint(myPoint(0) * mUnits, myPoint(1) * mUnits, myPoint(2) * mUnits)
        Next myPoint
        myResult = objCadPart.InsertCurveFileEnd
        ' An empty name leaves the curve with the name the CAD system gave it; otherwise
        ' SelectedFeatureProperties renames the selected feature.
        If Not myName = "" Then
            myResult = objCadPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, 1, 0, myName)
        End If
        Return Nothing

    End Function
    ''' <summary>
    ''' Like CreateGuideCurveCI, for points given as the rows (X, Y, Z) of arrayPoints. True when the
    ''' curve was made; fewer than two points make no curve.
    ''' </summary>
    Function CreateGuideCurve(ByVal objCadPart As Object, ByVal arrayPoints(,) As Double, ByVal mUnits As Double, ByVal myName As String) As Boolean

        ' A single row could not define a curve, so nothing is started in the part.
        If arrayPoints.GetLength(0) < 2 Then Return False
        frmGearTrax.DrawStatusText("Creating guide curve: " & myName)
        objCadPart.ClearSelection()
        objCadPart.InsertCurveFileBegin()
        For i As Integer = 0 To arrayPoints.GetUpperBound(0)
            objCadPart.InsertCurveFilePoint(arrayPoints(i, 0) * mUnits, arrayPoints(i, 1) * mUnits, arrayPoints(i, 2) * mUnits)
        Next
        ' When the curve fails, the rename is skipped so that no other selected feature gets
        ' myName.
        If objCadPart.InsertCurveFileEnd = False Then Return False
        ' Unlike CreateGuideCurveCI, this applies myName even when it is "".
        objCadPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, 1, 0, myName)
        Return True

    End Function
    ''' <summary>
    ''' Lofts through the sketches of colSketches in their order, guided by the curve strGuideCurve
    ''' when that is not "", as a cut or a boss. Returns the loft feature named strName, or Nothing.
    ''' </summary>
    Function InsertLoft(ByVal objCadPart As Object, ByVal colSketches As Collection, ByVal strName As String, ByVal blnIsCut As Boolean, ByVal strGuideCurve As String) As Object

        frmGearTrax.DrawStatusText("Creating loft: " & strName)
        Dim objLoft As Object
        ' Clearing first keeps earlier selections out of the loft, because the loft is built from
        ' whatever is selected.
        objCadPart.ClearSelection2(True)
        ' Mark 1 makes a selection a loft profile and mark 2 a guide curve.
        For Each objSketch As Object In colSketches
            ' Append is True, so sketches add up in collection order, and that order is the
            ' profile order. Nothing entries are skipped.
            If objSketch IsNot Nothing Then objCadPart.Extension.SelectByID2(objSketch.Name, "SKETCH", 0, 0, 0, True, 1, Nothing, 0)
        Next
        If strGuideCurve <> "" Then objCadPart.Extension.SelectByID2(strGuideCurve, "REFERENCECURVES", 0, 0, 0, True, 2, Nothing, 0)
        If blnIsCut = True Then
            objLoft = objCadPart.FeatureManager.InsertCutBlend(False, True, False, 1, 0, 0, False, 0, 0, 0, True, True)
        Else
            objLoft = objCadPart.FeatureManager.InsertProtrusionBlend(False, True, False, 1, 0, 0, 1, 1, True, True, False, 0, 0, 0, True, True, True)
        End If
        ' The name is set only when a loft was made and strName is not "".
        If objLoft IsNot Nothing And strName <> "" Then objLoft.Name = strName
        ' Clearing afterwards stops the profiles and guide curve from leaking into the next
        ' selection-driven operation.
        objCadPart.ClearSelection2(True)
        Return objLoft

    End Function
    ''' <summary>
    ''' With Is2d, myArray holds X, Y pairs, which are rotated by RotateRad and drawn at Z = 0.
    ''' Without it, myArray holds X, Y, Z triples, which are mapped into the active sketch and
    ''' closed with two lines. Fixed, Construction and dblSimplify are applied only in the 2D case,
    ''' and only when the spline has to be looked up by name.
    ''' </summary>
    Function CreateSplineCI(ByVal objCadPart As Object, ByVal objSketch As Object, _
            ByVal intSplineNumber As Short, ByVal dblSimplify As Double, ByVal myArray() As Double, ByVal mUnits As Double, _
            ByVal Is2d As Boolean, ByVal Construction As Boolean, ByVal Fixed As Boolean, ByVal RotateRad As Single) As Object

        Dim myCAD As SldWorks.SldWorks = GetCAD()
        Dim TotalPts As Short, myPtNo As Short
        Dim Xp As Double, Yp As Double, Zp As Double
        Dim SplineSeg As Object
        Dim swLine As SketchLine

        SplineSeg = Nothing

        If Is2d Then 'Create the spline in Screen coordinates

            ' TotalPts is the last point index, so 6 values give 3 points and TotalPts = 2.
            TotalPts = (myArray.Length / 2) - 1
            objCadPart.ClearSelection()
            For myPtNo = 0 To TotalPts
                ' The pair is turned clockwise by RotateRad: with RotateRad = π/2, the point (1,
                ' 0) becomes (0, -1).
                Xp = myArray(myPtNo * 2) * Cos(RotateRad) + (myArray(myPtNo * 2 + 1)) * Sin(RotateRad)
                Yp = -myArray(myPtNo * 2) * Sin(RotateRad) + (myArray(myPtNo * 2 + 1)) * Cos(RotateRad)
                ' The first argument runs TotalPts down to 0, so 3 points pass 2, 1, 0, and the
                ' last call completes the spline.
                SplineSeg = objCadPart.SketchSpline(TotalPts - myPtNo, Xp * mUnits, Yp * mUnits, 0)
            Next myPtNo

            ' When no segment came back, the spline is found by name instead; for example,
            ' intSplineNumber 3 selects "Spline3".
            If SplineSeg Is Nothing Then 'Select the spline by name and see if it is picked up
                objCadPart.ClearSelection()
                With CType(objCadPart, ModelDoc2) 'ModelDoc
                    Dim mySelectionMgr As Object
                    mySelectionMgr = objCadPart.SelectionManager
                    myCAD.ActiveDoc.ActiveView.FrameState = 1
                    .ActivateSelectedFeature()
                    .ClearSelection2(True)
                    Dim myResult As Boolean = .Extension.SelectByID2("Spline" & intSplineNumber.ToString, "SKETCHSEGMENT", 0, 0, 0, False, 0, Nothing, 0)
                    If mySelectionMgr.GetSelectedObjectCount <> 0 Then
                        SplineSeg = mySelectionMgr.GetSelectedObject2(1)
                        If Fixed = True Then
                            ' SketchAddConstraints acts on the current selection, which here is
                            ' the spline just picked.
                            .SketchAddConstraints("sgFIXED")
                        End If
                        If Construction Then
                            SplineSeg.ConstructionGeometry = True
                        End If
                        If dblSimplify > 0 Then
                            SplineSeg.Simplify(dblSimplify)
                        End If
                    End If
                End With

            End If
            Return SplineSeg
        Else 'Create spline in 3d space
            objCadPart.ClearSelection()
            ' 3D points need an active sketch for the transform; without one, the function returns
            ' Nothing and draws nothing.
            Dim swSketch As Sketch = objCadPart.GetActiveSketch2
            Dim swInsideSketch As Sketch = Nothing
            Dim swMathUtil As MathUtility = myCAD.GetMathUtility
            Dim swMathPt As Object
            Dim SketchIdentity As MathTransform
            If swSketch Is Nothing Then
                Return Nothing
            Else
                ' ModelToSketchTransform maps model coordinates into this sketch's coordinates, so
                ' the spline lies on the sketch.
                SketchIdentity = swSketch.ModelToSketchTransform
            End If
            Dim XYZ(2) As Double
            Dim XYZPoint As Object = New Object
            Dim ArrayPts As Object = New Object
            Dim myCounter As Integer = 0
            Dim Xe, Ye, Ze As Double, Xm, Ym As Double
            Dim Ys As Double

            TotalPts = (myArray.Length / 3) - 1
            objCadPart.ClearSelection()
            For myPtNo = 0 To TotalPts
                XYZ(0) = myArray(myPtNo * 3 + 0) * mUnits
                ' Y and Z are negated before the transform, while X is only scaled.
                XYZ(1) = -myArray(myPtNo * 3 + 1) * mUnits
                XYZ(2) = -myArray(myPtNo * 3 + 2) * mUnits
                XYZPoint = XYZ
                swMathPt = swMathUtil.CreatePoint(XYZPoint)
                If Not swMathPt Is Nothing Then
                    ArrayPts = swMathPt.MultiplyTransform(SketchIdentity)  'Pass the arrays directly into the spline locations
                    If Not ArrayPts Is Nothing Then
                        ' The first converted point is kept as the start (Xp, Yp, Zp). Every point
                        ' overwrites Xe, Ye, Ze, so after the loop they hold the last converted
                        ' point.
                        If myPtNo = 0 Then
                            XYZ = ArrayPts.ArrayData
                            Xp = XYZ(0)
                            Yp = XYZ(1)
                            Zp = XYZ(2)
                        End If
                        XYZ = ArrayPts.ArrayData
                        Xe = XYZ(0)
                        Ye = XYZ(1)
                        Ze = XYZ(2)
                        If myPtNo = 1 Then
                            Ys = Ye
                        End If
                        ' The midpoint is taken at index Int(TotalPts / 2); for example, TotalPts
                        ' = 8 gives point 4.
                        If myPtNo = Int(TotalPts / 2) Then
                            Xm = XYZ(0)
                            Ym = XYZ(1)
                        End If
                        SplineSeg = objCadPart.SketchSpline(TotalPts - myPtNo, Xe, Ye, Ze) 'Create Splines here
                    Else
                        ' myCounter makes the warning appear once, however many points fail;
                        ' failed points are left out of the spline.
                        If myCounter = 0 Then
                            MessageBox.Show("Can not convert the 3d points to 2d points.  The tooth form will not be cut.", "GearTrax", MessageBoxButtons.OK)
                            myCounter = 1
                        End If
                    End If
                End If
            Next myPtNo
            'close spline with tangent line
            If Xe = 0 And Ye = 0 And Ze = 0 Then
            Else
                ' This runs only when the last point is not the origin, which also skips the
                ' closing lines when no point converted. The angles are scaled by PI/180 into
                ' radians, and the offset length is one fifth of the start-to-end chord.
                Dim lineangle As Double = Formulas.GetLineAngle(Xp, Yp, Xe, Ye) * (PI / 180)
                Dim linelength As Double = Formulas.CalculateLineLength(Xp, Yp, Xe, Ye) / 5
                Dim l1angle As Double = Formulas.GetLineAngle(Xp, Yp, Xm, Ym) * (PI / 180)
                Dim l2angle As Double = Formulas.GetLineAngle(Xm, Ym, Xe, Ye) * (PI / 180)
                ' The chord angle is turned 90° towards one side, which side being chosen from the
                ' start-to-mid and mid-to-end angles. When it would be subtracted from an angle
                ' above 1.58, it is set to -π/2 instead.
                If l1angle > 0 And l2angle < 0 Then
                    If lineangle > 1.58 Then
                        lineangle = -(pi / 2)
                    Else
                        lineangle = lineangle - (pi / 2)
                    End If
                ElseIf l1angle < 0 And l2angle > 0 Then
                    lineangle = lineangle + (pi / 2)
                Else
                    lineangle = lineangle + (pi / 2)
                End If
                Dim mymidx, mymidy As Double
                mymidx = (Xe + Xp) / 2
                mymidy = (Ye + Yp) / 2
                Dim myXE, myYE As Double
                ' The apex stands off the chord midpoint. For a start at (0, 0) and an end at (10,
                ' 0) with 90° added, the apex is at (5, 2).
                myXE = mymidx + Cos(lineangle) * linelength
                myYE = mymidy + Sin(lineangle) * linelength
                ' The two lines run from the end to the apex and from the apex to the start, at
                ' the mean Z, closing the profile.
                swLine = objCadPart.CreateLine2(Xe, Ye, Ze, myXE, myYE, (Zp + Ze) / 2)
                swLine = objCadPart.CreateLine2(myXE, myYE, (Zp + Ze) / 2, Xp, Yp, Zp)
            End If
            Return SplineSeg
        End If

    End Function

    Private Function CreateArcCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, _
        ByVal Xs As Double, ByVal Ys As Double, ByVal Zs As Double, ByVal objStartPoint As Object, ByVal Xe As Double, ByVal Ye As Double, _
        ByVal Ze As Double, ByVal objEndPoint As Object, ByVal mUnits As Double, ByVal Construction As Boolean, ByVal Direction As Short) As Object

        Dim Line As SketchSegment
        ' All nine coordinates are scaled by mUnits, and Direction is passed through unchanged.
        Line = objCadPart.Createarc2(Xc * mUnits, Yc * mUnits, Zc * mUnits, Xs * mUnits, Ys * mUnits, Zs * mUnits, Xe * mUnits, Ye * mUnits, Ze * mUnits, Direction)
        ConstructionCI(Line, Construction)
        Return Line

    End Function

    Private Function CreateCircleCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal dblDiameter As Double, ByVal mUnits As Double, ByVal Construction As Boolean) As Object

        Dim Line As SketchSegment
        Try
            ' An exception from the CAD call yields Nothing instead of propagating. The diameter
            ' is halved to a radius: 10 with mUnits 0.001 gives 0.005.
            Line = objCadPart.CreateCircleByRadius2(Xc * mUnits, Yc * mUnits, Zc * mUnits, (dblDiameter / 2) * mUnits)
        Catch ex As Exception
            Return Nothing
        End Try
        If Not Line Is Nothing Then
            ConstructionCI(Line, Construction)
        End If
        Return Line

    End Function

    Private Sub ConstructionCI(ByVal Line As Object, ByVal IsConstruction As Boolean)
        If Line Is Nothing Then
            Exit Sub
        End If
        ' Only True is written, so False leaves the segment's construction state as it was.
        If IsConstruction Then Line.ConstructionGeometry = IsConstruction
    End Sub

End Module
