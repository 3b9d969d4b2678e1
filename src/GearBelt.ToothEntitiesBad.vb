' Builds, on each read, the sketch entities for one tooth space of a belt pulley, choosing the
' construction from the numeric value of Belt_Pitch. The GT pitches and values below 10 give a
' spline from myDB plus a concentric arc. Values 40 to 44, the remaining values below 20, and HTS
' or HTD pitches that fail the tooth-count test give three tangent arcs. Values 30 to 39 give tip
' arcs joined by straight flanks, root fillets and a root line. The blnForDXF flag chooses the
' closing entities: either two cap lines that close the outline above the blank, or one arc
' centred on the origin that spans toward the next tooth space. A second property returns a
' construction pitch circle, and two enumerations hold flange and patterning choices.
Imports System.ComponentModel


Partial Public Class GearBelt
    Inherits HubBore

#Region "Constructors"

#End Region

#Region "Properties"

#Region "Public"
#Region "  By other x"

    ''' <summary>
    ''' The getter builds a new Collection from the current field values on every read, so each call
    ''' returns fresh entity objects. Browsable(False) keeps the property out of a PropertyGrid, so
    ''' the category and description are not shown there.
    ''' </summary>
    <Browsable(False)>
    <CategoryAttribute("9)  Gear Profile"),
    DescriptionAttribute("System H tooth points found here")>
    Property colToothEntitiesByLinesArcsBAD(ByVal blnForDXF As Boolean) As Microsoft.VisualBasic.Collection
        Get
            ' objLine and objArc are reassigned to each entity as it is added. Arcs dimensioned
            ' before any line exists read Ye and Xe from this initial LineCI for their label
            ' positions; arcs added later read them from the most recent line.
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            ' Entities are appended in drawing order. Collection indices start at 1, so
            ' Item(Count) is always the entity just added, which the With block that follows then
            ' fills in.
            Dim colCurveInfo As New Microsoft.VisualBasic.Collection

            ' GT pitches are drawn as one spline from myDB rather than from lines and
            ' arcs.
            If (Belt_Pitch = BeltPitch.Gates_PolyChain_GT_8mm Or Belt_Pitch = BeltPitch.Gates_PolyChain_GT_14mm) Then
                colCurveInfo.Add(New SplineCI)
                Dim splnCI As SplineCI = CType(colCurveInfo.Item(colCurveInfo.Count), SplineCI)
                With splnCI
                    .DB = Me.myDB(False, False)
                    .Construction = False
                    .Is2d = True
                    ' The spline gets a Fixed restraint only when the Constrain_Involute_Sketch
                    ' option is on; otherwise it is left free in the sketch.
                    If Default1.objOptions.Constrain_Involute_Sketch Then
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    Else
                        .Restraint(0) = EntitiesCI.Restraints.None
                    End If
                End With
                'Section just adds a concentric for symetry in the sketch.
                colCurveInfo.Add(New ArcByCSECI)
                ' The arc starts at the first myDB point mirrored across the x axis and ends at
                ' that point, centred on the origin. Its radius is therefore that point's distance
                ' from the centre, and it carries a Concentric relation with partner 0.
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                Dim dbArc() As Double = Me.myDB(False, False)
                With objArc
                    .Xs = dbArc(0)
                    .Ys = -dbArc(1)
                    .Xe = dbArc(0)
                    .Ye = dbArc(1)
                    .Xc = 0.0#
                    .Yc = 0.0#
                    .Direction = -1
                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
                    .DimensionPartner(0) = 0
                End With

            ElseIf CInt(Belt_Pitch) >= 40 And CInt(Belt_Pitch) <= 44 Then ''MXL,XL,L,H,XH 
                ' Points 0 to 3 are built on the positive-x side and points 4 to 6 are their
                ' mirrors. Point 0 is the large arc centre, 1 its tangent point on the blank OD, 2
                ' the joint with the small arc, and 3 the small arc centre at x = 0. Point 7
                ' repeats point 6.
                Dim dbToothShape(7, 1) As Double '0 = x, 1 = y
                Dim dbAngle As Double
                Dim dblY As Double
                Dim dblX As Double
                Dim dbPitch As Double
                Dim dblRb As Double

                ' All arc centres lie on the horizontal line y = dblX, which sits dblPitchToOD
                ' plus dbPitch below the blank radius dblY. dbPitch, 0.3 of dblHTSPitch, is also
                ' the small arc's radius.
                dbPitch = (0.3 * dblHTSPitch)
                dblY = dblBlankOD / 2.0#
                dblX = dblY - dblPitchToOD - dbPitch
                ' dblRb is the radius that lets a circle centred at (dbPitch + dblRb, dblX) touch
                ' the OD circle from inside. Solving (dblY − Rb)² = (dbPitch + Rb)² + dblX² for Rb
                ' gives this expression. Example: dblY = 1.0, dblPitchToOD = 0.04 and dblHTSPitch
                ' = 0.2 give dbPitch = 0.06, dblX = 0.90 and dblRb ≈ 0.0879.
                dblRb = (dblX ^ 2 - dblY ^ 2 + dbPitch ^ 2) / (-2 * dblY - 2 * dbPitch)
                ' An inside tangent point lies on the ray from the origin through the large arc
                ' centre, so point 1 is that ray's direction scaled to the OD radius. In the
                ' example the angle is about 0.163 rad and point 1 is about (0.162, 0.987).
                dbAngle = Math.Atan((dbPitch + dblRb) / (dblX))
                dbToothShape(1, 0) = Math.Sin(dbAngle) * dblY
                dbToothShape(1, 1) = Math.Cos(dbAngle) * dblY

                ' The large arc centre is exactly dblRb to the right of point 2, so the arc passes
                ' through that point.
                dbToothShape(0, 0) = dbPitch + dblRb
                dbToothShape(0, 1) = dblX

                ' Point 2 is dbPitch from point 3, so the small arc also passes through it. Both
                ' centres sit on y = dblX, on either side of point 2, so the two arcs meet
                ' tangentially there.
                dbToothShape(2, 0) = dbPitch
                dbToothShape(2, 1) = dblX

                dbToothShape(3, 0) = 0
                dbToothShape(3, 1) = dblX

                ' ''Reflect 1 set of points
                dbToothShape(4, 0) = -dbToothShape(0, 0)
                dbToothShape(4, 1) = dbToothShape(0, 1)

                dbToothShape(5, 0) = -dbToothShape(2, 0)
                dbToothShape(5, 1) = dbToothShape(2, 1)

                dbToothShape(6, 0) = -dbToothShape(1, 0)
                dbToothShape(6, 1) = dbToothShape(1, 1)
                dbToothShape(7, 0) = -dbToothShape(1, 0)
                dbToothShape(7, 1) = dbToothShape(1, 1)


                ' The arcs chain into one path: large arc from 1 to 2, small arc from 2 to its
                ' mirror 5, then the mirrored large arc from 5 to 6. The closing entities added
                ' below run from 6 back to 1.
                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                With objArc ' r1 large
                    .Xs = dbToothShape(1, 0)
                    .Ys = dbToothShape(1, 1)
                    .Xe = dbToothShape(2, 0)
                    .Ye = dbToothShape(2, 1)
                    .Xc = dbToothShape(0, 0)
                    .Yc = dbToothShape(0, 1)
                    .Direction = 1

                    ' The dimension names here (GearBeltToothR1, R2, CapX1 and so on) recur
                    ' unchanged in every arc branch, so the same names appear whichever branch
                    ' runs.
                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR1"
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#

                End With

                'dbtoothshape(2,0)-> x 3 pt offset
                'dbtoothshape(2,1) -> y 10% or rad of r1 , from x to Rb eliminate 
                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                With objArc ' r2 small
                    .Xs = dbToothShape(2, 0)
                    .Ys = dbToothShape(2, 1)
                    ' The arc runs from point 2 to its mirror around a centre midway between them,
                    ' which makes it a half circle of radius dbPitch below the line y = dblX.
                    .Xe = -dbToothShape(2, 0)
                    .Ye = dbToothShape(2, 1)
                    .Xc = dbToothShape(3, 0)
                    .Yc = dbToothShape(3, 1)
                    .Direction = -1


                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR2"
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#

                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1


                End With

                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                With objArc
                    ' This is the mirror of the large arc, from point 5 to point 6 around point 4.
                    ' Instead of its own named diameter it gets a Tangent relation and an Equal
                    ' relation with partner 2.
                    .Xs = dbToothShape(5, 0)
                    .Ys = dbToothShape(5, 1)
                    .Xe = dbToothShape(6, 0)
                    .Ye = dbToothShape(6, 1)
                    .Xc = dbToothShape(4, 0)
                    .Yc = dbToothShape(4, 1)
                    .Direction = 1


                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(0) = 1
                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(1) = 2

                End With
                If Not blnForDXF Then ' now in curve info section to avoid option set to false on tooth detail form
                    'Line to set pitch diameter
                    colCurveInfo.Add(New LineCI)
                    objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                    With objLine
                        .Xs = dbToothShape(6, 0)
                        .Ys = dbToothShape(6, 1)
                        .Xe = 0.0#
                        ' Both cap lines meet at a peak on the y axis 0.1·Inch above the blank
                        ' radius, so the closed outline reaches beyond the OD between points 6 and
                        ' 1.
                        .Ye = dblY + 0.1 * Inch
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX1"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2.0#


                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY1"
                        .DimX(1) = ((.Ys + .Ye) / 2.0#)
                        .DimY(1) = .Xs * 4


                    End With
                    colCurveInfo.Add(New LineCI)
                    objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                    With objLine
                        .Xs = 0.0#
                        .Ys = dblY + 0.1 * Inch
                        .Xe = dbToothShape(1, 0)
                        .Ye = dbToothShape(1, 1)
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX2"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2.0#


                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY2"
                        .DimX(1) = ((.Ys + .Ye) / 2.0#)
                        .DimY(1) = .Xs * 4


                    End With
                Else
                    'Line to set pitch diameter
                    Dim X As Double = -dbToothShape(1, 0)
                    Dim Y As Double = dbToothShape(1, 1)
                    ' Point 6 is rotated about the origin by one tooth pitch, 360/N degrees (18
                    ' for 20 teeth). The arc then joins point 1 to that rotated point, and both
                    ' lie on the OD circle of radius dblY.
                    RotatePointDBL(X, Y, 0.0#, 0.0#, 360.0# / intNumberOfTeeth)

                    colCurveInfo.Add(New ArcByCSECI)
                    objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)

                    With objArc
                        .Xs = dbToothShape(1, 0)
                        .Ys = dbToothShape(1, 1)
                        .Xe = X
                        .Ye = Y

                        .Xc = 0.0#
                        .Yc = 0.0#
                        .Direction = -1
                    End With
                End If

            ElseIf CInt(Belt_Pitch) < 10 Then

                ' Same spline-plus-concentric-arc construction as the GT branch, applied to pitch
                ' values below 10.
                colCurveInfo.Add(New SplineCI)
                Dim splnCI As SplineCI = CType(colCurveInfo.Item(colCurveInfo.Count), SplineCI)
                With splnCI
                    .DB = Me.myDB(False, False)
                    .Construction = False
                    .Is2d = True
                    If Default1.objOptions.Constrain_Involute_Sketch Then
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    Else
                        .Restraint(0) = EntitiesCI.Restraints.None
                    End If
                End With
                'Section just adds a concentric for symetry in the sketch.
                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                Dim dbArc() As Double = Me.myDB(False, False)
                With objArc
                    .Xs = dbArc(0)
                    .Ys = -dbArc(1)
                    .Xe = dbArc(0)
                    .Ye = dbArc(1)
                    .Xc = 0.0#
                    .Yc = 0.0#
                    .Direction = -1
                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
                    .DimensionPartner(0) = 0
                End With

            ElseIf CInt(Belt_Pitch) >= 30 And CInt(Belt_Pitch) < 42 Then ''MXL,XL,L,H,XH   target H
                ' Points are worked out on the positive-x side and stored negated, giving the left
                ' half of the tooth space. Point 0 is the tip arc centre, 1 the tip arc's
                ' outermost point, 2 where the flank leaves the tip arc, 3 the root fillet centre,
                ' and 4 and 5 the fillet's tangent points on the flank and the root. The right
                ' half comes from negating x again as entities are built. Values 40 and 41 are
                ' taken by the earlier branch, so only 30 to 39 arrive here.
                Dim dbPointXY(6, 1) As Double
                Dim dbX As Double
                Dim dbY As Double
                Dim dbAngle As Double

                Dim intTempUnit As Single = Inch
                ' GetRtXY fills dbX and dbY with the tip arc centre, and dbAngle is that centre's
                ' angle measured from the y axis.
                GetRtXY(Me, dbX, dbY)
                'save, calculations are worked in the first quadrant
                dbAngle = Math.Atan(dbX / dbY)
                dbPointXY(0, 0) = -dbX
                dbPointXY(0, 1) = dbY
                ' Adding dblRt along the unit vector (sin, cos) of dbAngle moves straight outward
                ' from the origin. Point 1 is therefore the tip arc's farthest point from the
                ' centre, at radius |(dbX, dbY)| + dblRt.
                dbPointXY(1, 0) = -(dbX + dblRt * Math.Sin(dbAngle))
                dbPointXY(1, 1) = dbY + dblRt * Math.Cos(dbAngle)
                ' Point 2 lies on the tip arc in direction (−cos, sin) of half of dblPA, converted
                ' from degrees to radians. The flank through it is perpendicular to that radius
                ' and leans dblPA/2 from vertical, so it meets the arc tangentially.
                dbPointXY(2, 0) = -(dbX - dblRt * Math.Cos(dblPA / 2 * (Math.PI / 180)))
                dbPointXY(2, 1) = dbY + Math.Sin(dblPA / 2 * (Math.PI / 180)) * dblRt
                ' dbX1 is the distance from the corner where flank meets root to each fillet
                ' tangent point. The corner's inside angle is 90 + dblPA/2, and a fillet of radius
                ' dblRb needs Rb times the tangent of half its supplement. Example: dblPA = 40
                ' gives tan(35°) ≈ 0.700, so dblRb = 0.02 gives dbX1 ≈ 0.014.
                Dim dbX1 As Double = Math.Tan(((90 - dblPA / 2) / 2) * (Math.PI / 180)) * dblRb
                ' The corner sits at x = dblBW/2 on a root line dblThk_StraightSidesCutsNotUsed
                ' below the blank radius. Point 3 is dbX1 inside the corner and dblRb above the
                ' root, point 5 lies directly below it on the root, and point 4 is dbX1 up the
                ' flank along (sin, cos) of dblPA/2.
                dbPointXY(3, 0) = -(dblBW / 2 - dbX1)
                dbPointXY(3, 1) = dblBlankOD / 2 - dblThk_StraightSidesCutsNotUsed + dblRb
                dbPointXY(4, 0) = -(dblBW / 2 + Math.Sin(dblPA / 2 * (Math.PI / 180)) * dbX1)
                dbPointXY(4, 1) = dblBlankOD / 2 - dblThk_StraightSidesCutsNotUsed + Math.Cos(dblPA / 2 * (Math.PI / 180)) * dbX1
                dbPointXY(5, 0) = -(dblBW / 2 - dbX1)
                dbPointXY(5, 1) = dblBlankOD / 2 - dblThk_StraightSidesCutsNotUsed
                dbPointXY(6, 0) = -dbPointXY(1, 0)
                dbPointXY(6, 1) = dbPointXY(1, 1)
                ' This is the tooth pitch angle in radians, converted to degrees for
                ' RotatePointDBL; 24 teeth give −15 degrees.
                Dim dbAng As Double = -(2 * Math.PI / intNumberOfTeeth) ' dblPitchAngle radians
                RotatePointDBL(dbPointXY(6, 0), dbPointXY(6, 1), 0.0#, 0.0#, CSng(dbAng / (Math.PI / 180)))

                ' Entities form one path: tip arc 1→2, left flank 2→4, fillet 4→5, root line
                ' across to the mirror of 5, mirrored fillet, right flank, and mirrored tip arc
                ' ending at the mirror of point 1. The cap lines or the arc added below close the
                ' path back to point 1.
                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI) ''R1 large
                With objArc
                    .Xs = dbPointXY(1, 0)
                    .Ys = dbPointXY(1, 1)
                    .Xe = dbPointXY(2, 0)
                    .Ye = dbPointXY(2, 1)
                    .Xc = dbPointXY(0, 0)
                    .Yc = dbPointXY(0, 1)
                    .Direction = -1

                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR1"
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#


                End With

                colCurveInfo.Add(New LineCI)
                objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI) ''left slope 
                With objLine
                    ' The flank runs from point 2 to point 4. It is tangent to the tip arc and to
                    ' the fillet by construction, and carries named free-length dimensions plus a
                    ' Tangent relation.
                    .Xs = dbPointXY(2, 0)
                    .Ys = dbPointXY(2, 1)
                    .Xe = dbPointXY(4, 0)
                    .Ye = dbPointXY(4, 1)

                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    .DimensionName(0) = "GearBeltToothX1"
                    .DimX(0) = .Ye * 2
                    .DimY(0) = (.Xe + .Xs) / 2.0#


                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    .DimensionName(1) = "GearBeltToothY1"
                    .DimX(1) = ((.Ys + .Ye) / 2.0#)
                    .DimY(1) = .Xs * 4

                    .DimensionOrient(2) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(2) = 1


                End With

                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI) ''R2 small
                With objArc
                    .Xs = dbPointXY(4, 0)
                    .Ys = dbPointXY(4, 1)
                    .Xe = dbPointXY(5, 0)
                    .Ye = dbPointXY(5, 1)
                    .Xc = dbPointXY(3, 0)
                    .Yc = dbPointXY(3, 1)
                    .Direction = 1


                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR2"
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#


                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1


                End With

                ' The root line spans point 5 and its mirror, so its length is dblBW − 2·dbX1; for
                ' example dblBW = 0.1 with dbX1 = 0.014 gives 0.072. A Horizontal restraint keeps
                ' it flat.
                colCurveInfo.Add(New LineCI)
                objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI) ''Root
                With objLine
                    .Xs = dbPointXY(5, 0)
                    .Ys = dbPointXY(5, 1)
                    .Xe = -dbPointXY(5, 0)
                    .Ye = dbPointXY(5, 1)
                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    .DimensionName(0) = "GearBeltToothRootX"
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#

                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Vertical
                    .DimensionName(1) = "GearBeltToothRootY"
                    .DimX(1) = objLine.Ye / 1.2
                    .DimY(1) = objLine.Xe * 1.2

                    .DimensionPartner(1) = 0


                    .DimensionOrient(2) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(2) = 1

                    .Restraint(0) = EntitiesCI.Restraints.Horizontal
                End With

                colCurveInfo.Add(New ArcByCSECI)
                ' R4 is the root fillet mirrored to the right side. It gets an Equal relation with
                ' partner 2 rather than its own named diameter.
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI) ''R4
                With objArc
                    .Xs = -dbPointXY(5, 0)
                    .Ys = dbPointXY(5, 1)
                    .Xe = -dbPointXY(4, 0)
                    .Ye = dbPointXY(4, 1)
                    .Xc = -dbPointXY(3, 0)
                    .Yc = dbPointXY(3, 1)
                    .Direction = 1


                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(0) = 2
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#

                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1


                End With

                colCurveInfo.Add(New LineCI)
                objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI) ''right slope
                With objLine
                    .Xs = -dbPointXY(4, 0)
                    .Ys = dbPointXY(4, 1)
                    .Xe = -dbPointXY(2, 0)
                    .Ye = dbPointXY(2, 1)
                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    .DimensionName(0) = "GearBeltToothX2"
                    .DimX(0) = .Ye * 2
                    .DimY(0) = (.Xe + .Xs) / 2.0#


                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    .DimensionName(1) = "GearBeltToothY2"
                    .DimX(1) = ((.Ys + .Ye) / 2.0#)
                    .DimY(1) = .Xs * 4

                    .DimensionOrient(2) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(2) = 1

                End With

                colCurveInfo.Add(New ArcByCSECI)
                ' The mirrored tip arc ends at the negated point 1, where the closing entities
                ' begin.
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI) ''R1 large

                With objArc
                    .Xs = -dbPointXY(2, 0)
                    .Ys = dbPointXY(2, 1)
                    .Xe = -dbPointXY(1, 0)
                    .Ye = dbPointXY(1, 1)
                    .Xc = -dbPointXY(0, 0)
                    .Yc = dbPointXY(0, 1)
                    .Direction = -1

                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(0) = 2 + 2 + 2
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#

                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1

                End With
                If Not blnForDXF Then
                    colCurveInfo.Add(New LineCI)
                    objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                    With objLine
                        ' Unlike the arc branches, this peak is placed 0.1·Inch above point 1's
                        ' height rather than above the blank radius.
                        .Xs = -dbPointXY(1, 0)
                        .Ys = dbPointXY(1, 1)
                        .Xe = 0.0#
                        .Ye = dbPointXY(1, 1) + 0.1 * Inch
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX1"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2.0#


                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY1"
                        .DimX(1) = ((.Ys + .Ye) / 2.0#)
                        .DimY(1) = .Xs * 4


                    End With

                    colCurveInfo.Add(New LineCI)
                    objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                    With objLine
                        .Xs = 0.0#
                        .Ys = dbPointXY(1, 1) + 0.1 * Inch
                        .Xe = dbPointXY(1, 0)
                        .Ye = dbPointXY(1, 1)
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX2"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2.0#


                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY2"
                        .DimX(1) = ((.Ys + .Ye) / 2.0#)
                        .DimY(1) = .Xs * 4


                    End With
                Else
                    'Line to set pitch diameter
                    Dim X As Double = -dbPointXY(1, 0)
                    Dim Y As Double = dbPointXY(1, 1)
                    ' Here the DXF arc's radius is the distance of point 1 from the origin, which
                    ' is the tip arc's outer radius. It rotates by −360/N and uses Direction 1,
                    ' the opposite pairing to the three-arc branches.
                    RotatePointDBL(X, Y, 0.0#, 0.0#, -360.0# / intNumberOfTeeth)

                    colCurveInfo.Add(New ArcByCSECI)
                    objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)

                    With objArc
                        .Xs = dbPointXY(1, 0)
                        .Ys = dbPointXY(1, 1)
                        .Xe = X
                        .Ye = Y

                        .Xc = 0.0#
                        .Yc = 0.0#
                        .Direction = 1
                    End With
                End If


            ElseIf CInt(Belt_Pitch) < 20 Then ''MXL,XL,L,H,XH 
                ' Same three-arc construction as the 40 to 44 branch, reached by the remaining
                ' pitch values below 20.
                Dim dbToothShape(7, 1) As Double '0 = x, 1 = y
                Dim dbAngle As Double
                Dim dblY As Double
                Dim dblX As Double
                Dim dbPitch As Double
                Dim dblRb As Double

                dbPitch = (0.3 * dblHTSPitch)
                dblY = dblBlankOD / 2.0#
                dblX = dblY - dblPitchToOD - dbPitch
                dblRb = (dblX ^ 2 - dblY ^ 2 + dbPitch ^ 2) / (-2 * dblY - 2 * dbPitch)
                dbAngle = Math.Atan((dbPitch + dblRb) / (dblX))
                dbToothShape(1, 0) = Math.Sin(dbAngle) * dblY
                dbToothShape(1, 1) = Math.Cos(dbAngle) * dblY

                dbToothShape(0, 0) = dbPitch + dblRb
                dbToothShape(0, 1) = dblX

                dbToothShape(2, 0) = dbPitch
                dbToothShape(2, 1) = dblX

                dbToothShape(3, 0) = 0
                dbToothShape(3, 1) = dblX

                ' ''Reflect 1 set of points
                dbToothShape(4, 0) = -dbToothShape(0, 0)
                dbToothShape(4, 1) = dbToothShape(0, 1)

                dbToothShape(5, 0) = -dbToothShape(2, 0)
                dbToothShape(5, 1) = dbToothShape(2, 1)

                dbToothShape(6, 0) = -dbToothShape(1, 0)
                dbToothShape(6, 1) = dbToothShape(1, 1)
                dbToothShape(7, 0) = -dbToothShape(1, 0)
                dbToothShape(7, 1) = dbToothShape(1, 1)


                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                With objArc ' r1 large
                    .Xs = dbToothShape(1, 0)
                    .Ys = dbToothShape(1, 1)
                    .Xe = dbToothShape(2, 0)
                    .Ye = dbToothShape(2, 1)
                    .Xc = dbToothShape(0, 0)
                    .Yc = dbToothShape(0, 1)
                    .Direction = 1

                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR1"
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#

                End With

                'dbtoothshape(2,0)-> x 3 pt offset
                'dbtoothshape(2,1) -> y 10% or rad of r1 , from x to Rb eliminate 
                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                With objArc ' r2 small
                    .Xs = dbToothShape(2, 0)
                    .Ys = dbToothShape(2, 1)
                    .Xe = -dbToothShape(2, 0)
                    .Ye = dbToothShape(2, 1)
                    .Xc = dbToothShape(3, 0)
                    .Yc = dbToothShape(3, 1)
                    .Direction = -1


                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR2"
                    .DimX(0) = objLine.Ye / 2.0#
                    .DimY(0) = objLine.Xe * 2.0#

                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1


                End With

                colCurveInfo.Add(New ArcByCSECI)
                objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                With objArc
                    .Xs = dbToothShape(5, 0)
                    .Ys = dbToothShape(5, 1)
                    .Xe = dbToothShape(6, 0)
                    .Ye = dbToothShape(6, 1)
                    .Xc = dbToothShape(4, 0)
                    .Yc = dbToothShape(4, 1)
                    .Direction = 1


                    .DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(0) = 1
                    .DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(1) = 2

                End With
                If Not blnForDXF Then

                    'Line to set pitch diameter
                    colCurveInfo.Add(New LineCI)
                    objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                    With objLine
                        .Xs = dbToothShape(6, 0)
                        .Ys = dbToothShape(6, 1)
                        .Xe = 0.0#
                        .Ye = dblY + 0.1 * Inch
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX1"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2.0#


                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY1"
                        .DimX(1) = ((.Ys + .Ye) / 2.0#)
                        .DimY(1) = .Xs * 4


                    End With
                    colCurveInfo.Add(New LineCI)
                    objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                    With objLine
                        .Xs = 0.0#
                        .Ys = dblY + 0.1 * Inch
                        .Xe = dbToothShape(1, 0)
                        .Ye = dbToothShape(1, 1)
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX2"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2.0#


                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY2"
                        .DimX(1) = ((.Ys + .Ye) / 2.0#)
                        .DimY(1) = .Xs * 4


                    End With
                Else
                    'Line to set pitch diameter
                    Dim X As Double = dbToothShape(6, 0)
                    Dim Y As Double = dbToothShape(6, 1)
                    RotatePointDBL(X, Y, 0.0#, 0.0#, 360.0# / intNumberOfTeeth)

                    colCurveInfo.Add(New ArcByCSECI)
                    objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)

                    With objArc
                        .Xs = dbToothShape(1, 0)
                        .Ys = dbToothShape(1, 1)
                        .Xe = X
                        .Ye = Y

                        .Xc = 0.0#
                        .Yc = 0.0#
                        .Direction = -1
                    End With
                End If

            ElseIf CInt(Belt_Pitch) < 30 Then '' HTS H_X HTD
                ' 30<=H>42 36<=X>56 22<=HTD>44
                Dim Is_H_XH As Boolean = True
                ' Is_H_XH stays True only for HTS or HTD 8 mm with 22 or more teeth, or HTS or HTD
                ' 14 mm with 28 or more teeth. Any other pitch valued 20 to 29, or a tooth count
                ' below those limits, falls back to the three-arc construction. For example,
                ' HTD_14mm with 27 teeth clears the flag.
                Select Case Belt_Pitch
                    Case Is = BeltPitch.HTS_8mm, BeltPitch.HTD_8mm
                        Select Case intNumberOfTeeth
                            'non-standard>21<standard<240
                            Case Is < 22
                                Is_H_XH = False

                        End Select
                    Case Is = BeltPitch.HTS_14mm, BeltPitch.HTD_14mm
                        Select Case intNumberOfTeeth
                            'non-standard>26<standard<71
                            Case Is < 28
                                Is_H_XH = False

                        End Select
                    Case Else
                        Is_H_XH = False

                End Select
                If Not Is_H_XH = True Then 'not IH Pitch, or maybe a IH Pitch has too many teeth
                    Dim dbToothShape(7, 1) As Double '0 = x, 1 = y
                    Dim dbAngle As Double
                    Dim dblY As Double
                    Dim dblX As Double
                    Dim dbPitch As Double
                    Dim dblRb As Double

                    dbPitch = (0.3 * dblHTSPitch)
                    dblY = dblBlankOD / 2.0#
                    dblX = dblY - dblPitchToOD - dbPitch
                    dblRb = (dblX ^ 2 - dblY ^ 2 + dbPitch ^ 2) / (-2 * dblY - 2 * dbPitch)
                    dbAngle = Math.Atan((dbPitch + dblRb) / (dblX))
                    dbToothShape(1, 0) = Math.Sin(dbAngle) * dblY
                    dbToothShape(1, 1) = Math.Cos(dbAngle) * dblY

                    dbToothShape(0, 0) = dbPitch + dblRb
                    dbToothShape(0, 1) = dblX

                    dbToothShape(2, 0) = dbPitch
                    dbToothShape(2, 1) = dblX

                    dbToothShape(3, 0) = 0
                    dbToothShape(3, 1) = dblX

                    ' ''Reflect 1 set of points
                    dbToothShape(4, 0) = -dbToothShape(0, 0)
                    dbToothShape(4, 1) = dbToothShape(0, 1)

                    dbToothShape(5, 0) = -dbToothShape(2, 0)
                    dbToothShape(5, 1) = dbToothShape(2, 1)

                    dbToothShape(6, 0) = -dbToothShape(1, 0)
                    dbToothShape(6, 1) = dbToothShape(1, 1)
                    dbToothShape(7, 0) = -dbToothShape(1, 0)
                    dbToothShape(7, 1) = dbToothShape(1, 1)


                    colCurveInfo.Add(New ArcByCSECI)
                    objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                    With objArc ' r1 large
                        .Xs = dbToothShape(1, 0)
                        .Ys = dbToothShape(1, 1)
                        .Xe = dbToothShape(2, 0)
                        .Ye = dbToothShape(2, 1)
                        .Xc = dbToothShape(0, 0)
                        .Yc = dbToothShape(0, 1)
                        .Direction = 1

                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                        .DimensionName(0) = "GearBeltToothR1"
                        .DimX(0) = objLine.Ye / 2.0#
                        .DimY(0) = objLine.Xe * 2.0#

                    End With

                    'dbtoothshape(2,0)-> x 3 pt offset
                    'dbtoothshape(2,1) -> y 10% or rad of r1 , from x to Rb eliminate 
                    colCurveInfo.Add(New ArcByCSECI)
                    objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                    With objArc ' r2 small
                        .Xs = dbToothShape(2, 0)
                        .Ys = dbToothShape(2, 1)
                        .Xe = -dbToothShape(2, 0)
                        .Ye = dbToothShape(2, 1)
                        .Xc = dbToothShape(3, 0)
                        .Yc = dbToothShape(3, 1)
                        .Direction = -1


                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                        .DimensionName(0) = "GearBeltToothR2"
                        .DimX(0) = objLine.Ye / 2.0#
                        .DimY(0) = objLine.Xe * 2.0#

                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(1) = 1


                    End With

                    colCurveInfo.Add(New ArcByCSECI)
                    objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)
                    With objArc
                        .Xs = dbToothShape(5, 0)
                        .Ys = dbToothShape(5, 1)
                        .Xe = dbToothShape(6, 0)
                        .Ye = dbToothShape(6, 1)
                        .Xc = dbToothShape(4, 0)
                        .Yc = dbToothShape(4, 1)
                        .Direction = 1


                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(0) = 1
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(1) = 2

                    End With
                    If Not blnForDXF Then 'Only put that add line near top of pitch diameter in curve info section
                        'Line to set pitch diameter
                        colCurveInfo.Add(New LineCI)
                        objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                        With objLine
                            .Xs = dbToothShape(6, 0)
                            .Ys = dbToothShape(6, 1)
                            .Xe = 0.0#
                            .Ye = dblY + 0.1 * Inch
                            .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            .DimensionName(0) = "GearBeltToothCapX1"
                            .DimX(0) = .Ye * 2
                            .DimY(0) = (.Xe + .Xs) / 2.0#


                            .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            .DimensionName(1) = "GearBeltToothCapY1"
                            .DimX(1) = ((.Ys + .Ye) / 2.0#)
                            .DimY(1) = .Xs * 4


                        End With
                        colCurveInfo.Add(New LineCI)
                        objLine = CType(colCurveInfo.Item(colCurveInfo.Count), LineCI)
                        With objLine
                            .Xs = 0.0#
                            .Ys = dblY + 0.1 * Inch
                            .Xe = dbToothShape(1, 0)
                            .Ye = dbToothShape(1, 1)
                            .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            .DimensionName(0) = "GearBeltToothCapX2"
                            .DimX(0) = .Ye * 2
                            .DimY(0) = (.Xe + .Xs) / 2.0#


                            .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            .DimensionName(1) = "GearBeltToothCapY2"
                            .DimX(1) = ((.Ys + .Ye) / 2.0#)
                            .DimY(1) = .Xs * 4


                        End With
                    Else
                        'Line to set pitch diameter
                        '                template section
                        Dim X As Double = -dbToothShape(1, 0)
                        Dim Y As Double = dbToothShape(1, 1)
                        ' Rotates by +360/N with Direction = −1, the same pairing as the 40–44
                        ' branch.
                        RotatePointDBL(X, Y, 0.0#, 0.0#, 360.0# / intNumberOfTeeth)

                        colCurveInfo.Add(New ArcByCSECI)
                        objArc = CType(colCurveInfo.Item(colCurveInfo.Count), ArcByCSECI)

                        With objArc
                            .Xs = dbToothShape(1, 0)
                            .Ys = dbToothShape(1, 1)
                            .Xe = X
                            .Ye = Y

                            .Xc = 0.0#
                            .Yc = 0.0#
                            .Direction = -1
                        End With
                    End If
                Else ' iso tooth form
                    Dim dbToothPoints() As Double
                    Get_ISO_13050_System_H_ToothPoints(Me, dbToothPoints)
                End If
            End If
            ' Non-GT pitch values above 44 match no branch, so the collection comes back with no
            ' entities.
            Return colCurveInfo
        End Get
        Set(value As Microsoft.VisualBasic.Collection)
            m_colToothEntities = value
        End Set
    End Property

    ''' <summary>
    ''' This collection is rebuilt on every read and holds a single construction circle at the
    ''' origin with diameter dblPitchDiameter. The circle carries a diameter dimension named
    ''' PitchDiameter, labelled at (dblPitchDiameter, dblPitchDiameter), and a Concentric relation
    ''' with partner 0.
    ''' </summary>
    <Browsable(False)>
    Property colAuxiliarySketch() As Microsoft.VisualBasic.Collection
        Get
            Dim colCurveInfo As New Microsoft.VisualBasic.Collection
            Dim objCircle As New CircleCI
            Dim intTempUnit As Single = Inch

            colCurveInfo.Add(New CircleCI)
            objCircle = CType(colCurveInfo.Item(colCurveInfo.Count), CircleCI)
            With objCircle
                .Xc = 0.0#
                .Yc = 0.0#
                .Zc = 0.0#
                .Diameter = dblPitchDiameter
                .DimensionName(0) = "PitchDiameter"
                .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                .DimX(0) = dblPitchDiameter
                .DimY(0) = dblPitchDiameter
                .Construction = True
                .DimensionOrient(1) = EntitiesCI.DimensionOrient.Concentric
                .DimensionPartner(1) = 0
            End With
            Return colCurveInfo
        End Get
        Set(value As Microsoft.VisualBasic.Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property
#End Region


#Region "Used in Create Gear (Interface to 1..x Bore Sketch Screens)"

#Region "  Screen 2 Definition"

    ''' <summary>
    ''' The values are set explicitly, so No_Flange is 0. An unassigned variable of this type
    ''' therefore reads as No_Flange, even though Standard_Flange is listed first.
    ''' </summary>
    Public Enum FlangeCreation
        Standard_Flange = 1
        No_Flange = 0
        Cast_Flange = 2
        Single_Cast_Flange = 3
    End Enum
#End Region

#End Region
#End Region

#Region "Private"
#End Region


#Region "Enumerations"
    ''' <summary>
    ''' Maximum is 0, so an unassigned TeethToPattern variable reads as Maximum.
    ''' </summary>
    Public Enum TeethToPattern
        Maximum = 0 ' All Teeth
        First_10 = 1
        None = 2
    End Enum

#End Region

#End Region

End Class
