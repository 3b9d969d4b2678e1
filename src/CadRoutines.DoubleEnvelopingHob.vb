' Builds SolidWorks sketch geometry and a swept tooth feature for a double-enveloping worm or hob.
' CreateSeriesofArcs turns a flat list of x,y points into a chain of 3-point sketch arcs, rotated
' and scaled, and can fix each arc and set its construction state. CreateDoubleEnvelopingHOB draws
' a path and four guide curves, builds a plane from the curves' last points and sketches a small
' square on it. It pierces each square corner with one guide curve, then selects profile, path and
' guides and creates a sweep boss or cut. CreateToothCutByGuideCurves hands a guide-curve set to
' that routine with the set's IsCut flag. The steps share the part's selection state, which is why
' selection is cleared between steps.
Imports Microsoft.VisualBasic.ControlChars


Imports SldWorks
Imports SwConst
Imports SwConst.swSketchLineEndCondMake_e
Imports SwConst.swStartEndCondition_e
Imports SwConst.swFeatureNameID_e
Imports SW2024FCN.SW2024FCN_GearTrax

Imports System.IO
Imports System.Math
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary


Partial Module CadRoutines


    ''' <summary>
    ''' myArray holds points as x0,y0,x1,y1,…; arcs are drawn in the active sketch of objCadPart,
    ''' and the function returns the last arc created.
    ''' </summary>
    Public Function CreateSeriesofArcs(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal myArray() As Double, ByVal mUnits As Double, ByVal Construction As Boolean, ByVal Fixed As Boolean, ByVal RotateRad As Single) As Object
        Dim mySW As SldWorks.SldWorks
        mySW = CType(GetCAD(), SldWorks.SldWorks)

        CreateSeriesofArcs = Nothing

        Dim loopArr As Short
        Dim Xs, Ys, Zs, Xe, Ye, Ze, Xm, Ym As Double
        Dim swarcseg As Object

        ' Index of the last point, e.g. 10 values give 5 points, so maxSegsH is 4.
        Dim maxSegsH As Short = (((myArray.Length) / 2) - 1)

        objCadPart.ClearSelection()

        Dim mySkMang As SldWorks.ISketchManager
        mySkMang = objCadPart.SketchManager

        'Determine the number of arcs in the envelope
        Dim sketchArcsTo, loopLast As Short

        ' For an even maxSegsH the first loop draws every arc and the last loop is empty (loopLast
        ' 0); for an odd one the first loop covers only the lower half, e.g. maxSegsH 5 gives
        ' sketchArcsTo 2 and loopLast 4.
        If Not (IsEven(maxSegsH)) Then
            sketchArcsTo = ((maxSegsH - 1) / 2)
            loopLast = maxSegsH - 1
        Else
            sketchArcsTo = maxSegsH
            loopLast = 0
        End If

        ' Each pass uses points i, i+1 and i+2; stepping by 2 makes neighbouring arcs share an end
        ' point, e.g. 5 points give arcs over points 0–2 and 2–4.
        For loopArr = 0 To (sketchArcsTo - 2) Step 2
            'Calculate the coordinates for the first 3-point arc segment
            Xs = (myArray(loopArr * 2)) * Cos(RotateRad) + (myArray(loopArr * 2 + 1)) * Sin(RotateRad)
            Ys = -(myArray(loopArr * 2)) * Sin(RotateRad) + (myArray(loopArr * 2 + 1)) * Cos(RotateRad)

            Xe = (myArray(loopArr * 2 + 2)) * Cos(RotateRad) + (myArray(loopArr * 2 + 3)) * Sin(RotateRad)
            Ye = -(myArray(loopArr * 2 + 2)) * Sin(RotateRad) + (myArray(loopArr * 2 + 3)) * Cos(RotateRad)

            Xm = (myArray(loopArr * 2 + 4)) * Cos(RotateRad) + (myArray(loopArr * 2 + 5)) * Sin(RotateRad)
            Ym = -(myArray(loopArr * 2 + 4)) * Sin(RotateRad) + (myArray(loopArr * 2 + 5)) * Cos(RotateRad)

            ' Each point is rotated by X' = x·cos + y·sin, Y' = −x·sin + y·cos, scaled by mUnits
            ' and placed at Z 0; the arguments go in the order point i, point i+2, point i+1.
            swarcseg = mySkMang.Create3PointArc(Xs * mUnits, Ys * mUnits, 0, Xm * mUnits, Ym * mUnits, 0, Xe * mUnits, Ye * mUnits, 0)

            'Fix each arc segment if requested
            If Fixed Then ConstraintFixedCI(objCadPart, objSketch, swarcseg)
            ConstructionCI(swarcseg, Construction)

        Next loopArr

        'Calculate the coordinates of the center arc segment
        If Not (IsEven(maxSegsH)) Then
            ' Odd maxSegsH only: the parity of (maxSegsH + 1) / 2 picks the center arc. With
            ' maxSegsH 7 it is 4 (even), so the arc runs from point 2, passes point 5 and ends at
            ' the X axis at the radius of point 4.
            If IsEven((maxSegsH + 1) / 2) Then
                Xs = (myArray((sketchArcsTo - 1) * 2)) * Cos(RotateRad) + (myArray((sketchArcsTo - 1) * 2 + 1)) * Sin(RotateRad)
                Ys = -(myArray((sketchArcsTo - 1) * 2)) * Sin(RotateRad) + (myArray((sketchArcsTo - 1) * 2 + 1)) * Cos(RotateRad)

                Xm = (myArray(sketchArcsTo * 2 + 4)) * Cos(RotateRad) + (myArray(sketchArcsTo * 2 + 5)) * Sin(RotateRad)
                Ym = -(myArray(sketchArcsTo * 2 + 4)) * Sin(RotateRad) + (myArray(sketchArcsTo * 2 + 5)) * Cos(RotateRad)

                Xe = (myArray(sketchArcsTo * 2 + 2)) * Cos(RotateRad) + (myArray(sketchArcsTo * 2 + 3)) * Sin(RotateRad)
                Ye = -(myArray(sketchArcsTo * 2 + 2)) * Sin(RotateRad) + (myArray(sketchArcsTo * 2 + 3)) * Cos(RotateRad)

                Zs = 0
                ' Ze is the end point's distance from the origin, unchanged by the rotation; (Ze,
                ' Zs) puts the third arc point on the X axis at that radius.
                Ze = Math.Sqrt(Xe ^ 2 + Ye ^ 2)

                ' Zs is always 0 here, so no center arc is drawn when the first two points both
                ' lie on the X axis, and swarcseg keeps the previous arc.
                If Ys = 0 And Zs = 0 And Ym = 0 Then

                Else

                    swarcseg = mySkMang.Create3PointArc(Xs * mUnits, Ys * mUnits, 0, Xm * mUnits, Ym * mUnits, 0, Ze * mUnits, Zs * mUnits, 0)


                    'Fix the center arc segment if required
                    If Fixed Then ConstraintFixedCI(objCadPart, objSketch, swarcseg)
                    ConstructionCI(swarcseg, Construction)

                End If

            Else

                ' With maxSegsH 5 the parity is 3 (odd), so the center arc uses points 2 and 3,
                ' and its third point is on the X axis at the radius of point 3.
                Xs = (myArray(sketchArcsTo * 2)) * Cos(RotateRad) + (myArray(sketchArcsTo * 2 + 1)) * Sin(RotateRad)
                Ys = -(myArray(sketchArcsTo * 2)) * Sin(RotateRad) + (myArray(sketchArcsTo * 2 + 1)) * Cos(RotateRad)

                Xm = (myArray(sketchArcsTo * 2 + 2)) * Cos(RotateRad) + (myArray(sketchArcsTo * 2 + 3)) * Sin(RotateRad)
                Ym = -(myArray(sketchArcsTo * 2 + 2)) * Sin(RotateRad) + (myArray(sketchArcsTo * 2 + 3)) * Cos(RotateRad)

                ' Same point as Xm; it is only used to get the radius Ze.
                Xe = (myArray(sketchArcsTo * 2 + 2)) * Cos(RotateRad) + (myArray(sketchArcsTo * 2 + 3)) * Sin(RotateRad)
                Ye = -(myArray(sketchArcsTo * 2 + 2)) * Sin(RotateRad) + (myArray(sketchArcsTo * 2 + 3)) * Cos(RotateRad)

                Zs = 0

                Ze = Math.Sqrt(Xe ^ 2 + Ye ^ 2)

                If Ys = 0 And Zs = 0 And Ym = 0 Then

                Else
                    swarcseg = mySkMang.Create3PointArc(Xs * mUnits, Ys * mUnits, 0, Xm * mUnits, Ym * mUnits, 0, Ze * mUnits, Zs * mUnits, 0)


                    'Fix the center arc segment if required
                    If Fixed Then ConstraintFixedCI(objCadPart, objSketch, swarcseg)
                    ConstructionCI(swarcseg, Construction)
                End If


                ' Lowering sketchArcsTo makes the last loop start at the center arc's second
                ' point, e.g. for maxSegsH 5 it runs once with loopArr 3 over points 3, 4 and 5.
                sketchArcsTo = sketchArcsTo - 1

            End If
        End If

        'Create the last arcs that form the teeth tips
        For loopArr = (sketchArcsTo + 2) To (loopLast - 1) Step 2
            ' Runs only for odd maxSegsH; Ze and Zs are reused here as the rotated middle point,
            ' passed as the third arc argument.
            Xs = (myArray(loopArr * 2)) * Cos(RotateRad) + (myArray(loopArr * 2 + 1)) * Sin(RotateRad)
            Ys = -(myArray(loopArr * 2)) * Sin(RotateRad) + (myArray(loopArr * 2 + 1)) * Cos(RotateRad)

            Ze = (myArray(loopArr * 2 + 2)) * Cos(RotateRad) + (myArray(loopArr * 2 + 3)) * Sin(RotateRad)
            Zs = -(myArray(loopArr * 2 + 2)) * Sin(RotateRad) + (myArray(loopArr * 2 + 3)) * Cos(RotateRad)

            Xm = (myArray(loopArr * 2 + 4)) * Cos(RotateRad) + (myArray(loopArr * 2 + 5)) * Sin(RotateRad)
            Ym = -(myArray(loopArr * 2 + 4)) * Sin(RotateRad) + (myArray(loopArr * 2 + 5)) * Cos(RotateRad)

            swarcseg = mySkMang.Create3PointArc(Xs * mUnits, Ys * mUnits, 0, Xm * mUnits, Ym * mUnits, 0, Ze * mUnits, Zs * mUnits, 0)

            'Fix if requested
            If Fixed Then ConstraintFixedCI(objCadPart, objSketch, swarcseg)
            ConstructionCI(swarcseg, Construction)

        Next loopArr


        ' Nothing if no arc was created.
        CreateSeriesOfArcs = swarcseg

    End Function

    ''' <summary>
    ''' The thread of a duplex or double-enveloping worm, cut by sweeping the tooth sketch along the
    ''' guide curves of the set like the hob below (the two worms differ only in their curves). It is
    ''' a cut when the set's IsCut is True.
    ''' </summary>
    Private Function CreateToothCutByGuideCurves(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal colGuideCurves As GuideCurveSetCI, ByVal mUnits As Double, ByVal RotateRad As Single, ByVal blnDuplex As Boolean) As Collection
        Return CreateDoubleEnvelopingHOB(myCAD, objCadPart, colGuideCurves, mUnits, RotateRad, colGuideCurves.IsCut)
    End Function

    ''' <summary>
    ''' blnCut picks a sweep cut over a boss sweep; the returned collection holds the one sweep
    ''' feature, or the function returns Nothing if the profile lines cannot be drawn.
    ''' </summary>
    Public Function CreateDoubleEnvelopingHOB(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal colGuideCurves As GuideCurveSetCI, ByVal mUnits As Double, ByVal RotateRad As Single, Optional ByVal blnCut As Boolean = False) As Collection
        Dim myHOBCollection As Collection
        myHOBCollection = New Collection

        Dim mySW As SldWorks.SldWorks
        mySW = CType(GetCAD(), SldWorks.SldWorks)

        'Draw the GuideCurves for the Swept base feature
        CreateGuideCurveCI(myCAD, objCadPart, colGuideCurves.Path, "Path01", mUnits)
        ' These names are what SelectByMark and SelectByID2 look up further down, so they must
        ' stay in step with the calls there.
        CreateGuideCurveCI(myCAD, objCadPart, colGuideCurves.GuideCurve1, "Curve01", mUnits)
        CreateGuideCurveCI(myCAD, objCadPart, colGuideCurves.GuideCurve2, "Curve02", mUnits)
        CreateGuideCurveCI(myCAD, objCadPart, colGuideCurves.GuideCurve3, "Curve03", mUnits)
        CreateGuideCurveCI(myCAD, objCadPart, colGuideCurves.GuideCurve4, "Curve04", mUnits)

        'Build Array of last points on each curve
        Dim myPlanePts(3, 2) As Double

        Dim myPtsCount As Short
        ' The guide-curve collections are 1-based, so Count is the last point; GuideCurve1's count
        ' is used for all four curves.
        myPtsCount = colGuideCurves.GuideCurve1.Count
        Dim ptsArray(2) As Double
        ptsArray = colGuideCurves.GuideCurve1(myPtsCount)
        ' Negating X and Y while keeping Z turns each last point 180° about the Z axis before it
        ' is used for the plane.
        myPlanePts(0, 0) = -(ptsArray(0))
        myPlanePts(0, 1) = -(ptsArray(1))
        myPlanePts(0, 2) = (ptsArray(2))

        ptsArray = colGuideCurves.GuideCurve2(myPtsCount)
        myPlanePts(1, 0) = -(ptsArray(0))
        myPlanePts(1, 1) = -(ptsArray(1))
        myPlanePts(1, 2) = (ptsArray(2))

        ptsArray = colGuideCurves.GuideCurve3(myPtsCount)
        myPlanePts(2, 0) = -(ptsArray(0))
        myPlanePts(2, 1) = -(ptsArray(1))
        myPlanePts(2, 2) = (ptsArray(2))

        ptsArray = colGuideCurves.GuideCurve4(myPtsCount)
        myPlanePts(3, 0) = -(ptsArray(0))
        myPlanePts(3, 1) = -(ptsArray(1))
        myPlanePts(3, 2) = (ptsArray(2))

        Dim myPlane As Object
        ' The four turned end points define the plane, whose object is used at once as the sketch
        ' plane.
        myPlane = CreatePlaneBy3Points(objCadPart, myPlanePts, "ToothSketchPlane", mUnits)


        'Now start the new tooth sketch on the new plane.
        Dim SkCadTooth As Object
        ' The name ToothSketch is the one SelectByID2 uses later to pick the sweep profile.
        SkCadTooth = InsertNewSketch(objCadPart, PartFeaturesALL.PlanesCI.Origin, myPlane)
        SetName(SkCadTooth, "ToothSketch")

        'Draw a small square sketch on the new plane by drawing 4 lines
        'and connecting them
        Dim myTLine1, myTLine2, myTLine3, myTLine4 As SketchLine
        Try
            ' A 0.05 square with corners at (0.05,0.05), (0.05,0.1), (0.1,0.1) and (0.1,0.05);
            ' each line starts at the next corner around the square, and each start point is
            ' pierced by one guide curve below.
            myTLine1 = objCadPart.CreateLine2(0.05, 0.05, 0, 0.05, 0.1, 0)
            myTLine2 = objCadPart.CreateLine2(0.05, 0.1, 0, 0.1, 0.1, 0)
            myTLine3 = objCadPart.CreateLine2(0.1, 0.1, 0, 0.1, 0.05, 0)
            myTLine4 = objCadPart.CreateLine2(0.1, 0.05, 0, 0.05, 0.05, 0)


        Catch ex As Exception
            ' The guide curves and plane created above remain in the part.
            CreateDoubleEnvelopingHOB = Nothing
            Exit Function

        End Try

        ' Removes every relation in the active sketch, so the square's place and size come from
        ' the pierce relations added next, not from the drawn coordinates.
        objCadPart.SketchConstraintsDelAll()
        objCadPart.ClearSelection()
        Dim myTBool As Boolean

        'Add a piercing relationhsip to the first two guide curve sketch lines on the sketch plane
        'Select the first Guide Curve and coincident constraint \
        ptsArray = colGuideCurves.GuideCurve1(2)
        ' The second point of each curve (collection index 2, not negated) gives SelectByMark a
        ' location on that curve to pick.
        myPlanePts(0, 0) = (ptsArray(0))
        myPlanePts(0, 1) = (ptsArray(1))
        myPlanePts(0, 2) = (ptsArray(2))

        ptsArray = colGuideCurves.GuideCurve2(2)
        myPlanePts(1, 0) = (ptsArray(0))
        myPlanePts(1, 1) = (ptsArray(1))
        myPlanePts(1, 2) = (ptsArray(2))

        ptsArray = colGuideCurves.GuideCurve3(2)
        myPlanePts(2, 0) = (ptsArray(0))
        myPlanePts(2, 1) = (ptsArray(1))
        myPlanePts(2, 2) = (ptsArray(2))

        ptsArray = colGuideCurves.GuideCurve4(2)
        myPlanePts(3, 0) = (ptsArray(0))
        myPlanePts(3, 1) = (ptsArray(1))
        myPlanePts(3, 2) = (ptsArray(2))
        objCadPart.SelectByMark("Curve01", "REFERENCECURVES", myPlanePts(0, 0), myPlanePts(0, 1), myPlanePts(0, 2), 2)
        Dim myTLine1Point As Object
        myTLine1Point = myTLine1.GetStartPoint2
        myTLine1Point.Select(True)
        ' A pierce relation puts the selected sketch point where the selected curve passes through
        ' the sketch plane.
        objCadPart.SketchAddConstraints("sgATPIERCE")
        ' Clearing here keeps each pierce relation to exactly one curve and one point.
        objCadPart.ClearSelection()

        'Select the second Guide Curve and coincident constraint\
        objCadPart.SelectByMark("Curve02", "REFERENCECURVES", myPlanePts(1, 0), myPlanePts(1, 1), myPlanePts(1, 2), 2)
        myTLine1Point = myTLine2.GetStartPoint2
        myTLine1Point.Select(True)
        objCadPart.SketchAddConstraints("sgATPIERCE")
        objCadPart.ClearSelection()

        'Select the third Guide Curve and coincident constraint\
        objCadPart.SelectByMark("Curve03", "REFERENCECURVES", myPlanePts(2, 0), myPlanePts(2, 1), myPlanePts(2, 2), 2)
        myTLine1Point = myTLine3.GetStartPoint2
        myTLine1Point.Select(True)
        objCadPart.SketchAddConstraints("sgATPIERCE")
        objCadPart.ClearSelection()

        'Select the fourth Guide Curve and coincident constraint\
        objCadPart.SelectByMark("Curve04", "REFERENCECURVES", myPlanePts(3, 0), myPlanePts(3, 1), myPlanePts(3, 2), 2)
        myTLine1Point = myTLine4.GetStartPoint2
        myTLine1Point.Select(True)
        objCadPart.SketchAddConstraints("sgATPIERCE")
        objCadPart.ClearSelection()


        'Before sweeping,select the Tooth sketch then,
        'ctrl + select the guideCurves
        DeactivateSketch(objCadPart)
        ' The sketch is closed first and the selection cleared, so the profile is picked as a
        ' whole sketch.
        objCadPart.ClearSelection2(True)
        Dim swModel As ModelDoc2
        swModel = objCadPart
        ' Mark 1 is the profile, mark 4 the path and mark 2 each guide curve; the first call
        ' replaces the selection and the rest append to it.
        myTBool = swModel.Extension.SelectByID2("ToothSketch", "SKETCH", 0, 0, 0, False, 1, Nothing, 0)
        myTBool = swModel.Extension.SelectByID2("Path01", "REFERENCECURVES", 0, 0, 0, True, 4, Nothing, 0)
        myTBool = swModel.Extension.SelectByID2("Curve01", "REFERENCECURVES", 0, 0, 0, True, 2, Nothing, 0)
        myTBool = swModel.Extension.SelectByID2("Curve02", "REFERENCECURVES", 0, 0, 0, True, 2, Nothing, 0)
        myTBool = swModel.Extension.SelectByID2("Curve03", "REFERENCECURVES", 0, 0, 0, True, 2, Nothing, 0)
        myTBool = swModel.Extension.SelectByID2("Curve04", "REFERENCECURVES", 0, 0, 0, True, 2, Nothing, 0)

        Dim mySwMang As Object
        Dim myTsweep1, myTsweepDef1 As Object
        mySwMang = swModel.FeatureManager
        ' The same set of settings below is used for both the cut and the boss sweep.
        myTsweepDef1 = mySwMang.CreateDefinition(If(blnCut, swFmSweepCut, swFmSweep))


        myTsweepDef1.AdvancedSmoothing = False
        myTsweepDef1.AlignWithEndFaces = 0
        myTsweepDef1.AutoSelect = True
        myTsweepDef1.D1ReverseTwistDir = False
        myTsweepDef1.Direction = 0
        myTsweepDef1.EndTangencyType = 0
        myTsweepDef1.FeatureScope = True
        myTsweepDef1.MaintainTangency = False
        ' Merge True joins the swept result with the existing body.
        myTsweepDef1.Merge = True
        myTsweepDef1.MergeSmoothFaces = True
        myTsweepDef1.PathAlignmentType = 10
        myTsweepDef1.StartTangencyType = 0
        myTsweepDef1.ThinFeature = False
        myTsweepDef1.ThinWallType = 0
        myTsweepDef1.TwistControlType = 0

        myTsweep1 = mySwMang.CreateFeature(myTsweepDef1)

        ' Sets properties, including the name Sweep, on the feature that is selected after
        ' CreateFeature.
        myTBool = objCadPart.SelectedFeatureProperties(0, 0, 0, 0, 0, 0, 0, 1, 0, "Sweep")
        myHOBCollection.Add(myTsweep1)
        CreateDoubleEnvelopingHOB = myHOBCollection
    End Function
End Module
