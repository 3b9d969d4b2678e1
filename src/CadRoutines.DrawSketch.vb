' Builds one sketch in a CAD part from a collection of entity objects and returns it. DrawSketch
' either draws into an active sketch passed in or inserts a new sketch on a plane. It can also
' draw a revolve axis first, and it hands that axis back through objRevolveEntity. It then walks
' the collection in order, creating lines, circles, arcs, ellipses and splines, and applies each
' entity's restraint and dimension slots as it goes. Relations find their partner segments by a
' backward offset into a running array of created segments, so the order of the collection decides
' what each partner resolves to.
#Region "Imports"

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Color
Imports System.Drawing.Graphics
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.ColorMap

Imports System.IO.StringWriter
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection

Imports System.Math
Imports System.Environment

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Win32.Registry
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.DateAndTime


#End Region


Partial Module CadRoutines

    '************************************************************************************
    'Button Macro Routines
    '************************************************************************************




    '************************************************************************************
    'Part Feature Manager Routines
    '************************************************************************************

   
    'DrawSketch creates a sketch feature in the active part and
    'converts the collection of entities in the collection to lines, circles,
    'arcs, etc.. DrawSketch returns an object consisting of the
    '2D sketch feature
    Public Function DrawSketch(ByVal objPart As Object, ByVal Col As Collection,
     ByVal mPlane As PartFeaturesALL.PlanesCI, ByVal objPlane As Object, ByRef objRevolveEntity As Object,
     Optional ByVal strName As String = "", Optional ByVal mAxis As LineCI = Nothing, Optional ByVal mUnits As Double = 1,
     Optional ByVal RotateRad As Single = 0, Optional ByVal blnInternal As Boolean = False) As Object
        'Purpose: Takes a collection of entities and draws them in the appropriate sketch


        If Col Is Nothing Then Return Nothing


        ' Shows progress text on the main form before any geometry is made. The same strName later
        ' becomes the sketch's name.
        frmGearTrax.DrawStatusText("Creating " & strName)

        ' Running count of stored segments. It is incremented before each store, so the first
        ' segment lands at index 1 and index 0 of objRevolve is never written.
        Dim intSegs As Short = 0
        Dim objEntity As Object
        ' The VB array bound is Col.Count, giving Col.Count + 1 slots. Each collection item
        ' advances intSegs at most once, starting from 1, so the indexes used stay within range.
        ' Later entities reach earlier segments through this array by offset.
        Dim objRevolve() As SldWorks.SketchSegment = New SldWorks.SketchSegment(Col.Count) {}
        Dim k As Short


        Dim objSketch As Object = New Object
        ' With ActiveSketch, objPlane is already the sketch to draw into. Any other plane value
        ' makes InsertNewSketch open a new sketch on that plane, using objPlane as passed.
        If mPlane = PartFeaturesALL.PlanesCI.ActiveSketch Then
            objSketch = objPlane
        Else
            objSketch = InsertNewSketch(objPart, mPlane, objPlane)
        End If


        'create dimension controls
        Dim eRestraint As EntitiesCI.Restraints = EntitiesCI.Restraints.None
        ' Reused for every entity and every slot below; each pass overwrites both values before
        ' they are read.
        Dim eDimension As EntitiesCI.DimensionOrient = EntitiesCI.DimensionOrient.None

        'Look for Centerline for Base/Boss Revolve
        If mAxis Is Nothing Then GoTo SkipRevolveLine
        ' An axis whose six coordinates are all zero is treated like no axis. In both skip cases
        ' objRevolveEntity is not assigned, so it keeps whatever the caller passed in.
        If mAxis.Xs = 0 And mAxis.Ys = 0 And mAxis.Zs = 0 And mAxis.Xe = 0 And mAxis.Ye = 0 And mAxis.Ze = 0 Then GoTo SkipRevolveLine

        'objRevolveEntity will be used to return the entity
        'used to construct the revolve line
        'It will either be a line or circle
        objRevolveEntity = CreateLineCI(objPart, objSketch, mAxis.Xs, mAxis.Ys, mAxis.Zs,
         Nothing, mAxis.Xe, mAxis.Ye, mAxis.Ze, Nothing, mUnits, mAxis.Construction)
        ' The axis has three restraint slots. Only Fixed, Horizontal and Vertical add a
        ' constraint; other values fall through the Select with no effect.
        For k = 0 To 2
            eRestraint = CType(mAxis.Restraint(k), EntitiesCI.Restraints)
            Select Case eRestraint
                Case EntitiesCI.Restraints.Fixed
                    ConstraintFixedCI(objPart, objSketch, objRevolveEntity)
                Case EntitiesCI.Restraints.Horizontal
                    ConstraintHorizontalCI(objPart, objSketch, objRevolveEntity)
                Case EntitiesCI.Restraints.Vertical
                    ConstraintVerticalCI(objPart, objSketch, objRevolveEntity)
            End Select
        Next k



' Target of both axis checks above. All code from here runs whether or not an axis was drawn.
SkipRevolveLine:
        'create two new point variables to record the last line drawn
        Dim PntS As Object = Nothing
        Dim PntE As Object = Nothing
        Dim dblLastX As Double
        Dim dblLastY As Double

        ' Entities are handled strictly in collection order. An object matching none of the TypeOf
        ' tests below is passed over without error and does not advance intSegs.
        For Each objEntity In Col


            If TypeOf (objEntity) Is LineCI Then


                'Rotate the line
                'This Function rotates about the center of a sketch plane
                Dim dblXS As Double = objEntity.xs * Cos(RotateRad) + objEntity.ys * Sin(RotateRad)
                ' The X/Y pair is rotated by -RotateRad about the sketch origin. Example:
                ' RotateRad = pi/2 and start (1, 0) give dblXS = 1*0 + 0*1 = 0 and dblYS = -1*1 +
                ' 0*0 = -1, so the point moves to (0, -1). Z values are passed on unrotated.
                Dim dblYS As Double = -objEntity.xs * Sin(RotateRad) + objEntity.ys * Cos(RotateRad)
                Dim dblXE As Double = objEntity.xe * Cos(RotateRad) + objEntity.ye * Sin(RotateRad)
                Dim dblYE As Double = -objEntity.xe * Sin(RotateRad) + objEntity.ye * Cos(RotateRad)

                intSegs += 1
                ' The line uses the rotated X/Y and the original Z, with mUnits handed to
                ' CreateLineCI for scaling. It is stored at the new intSegs index so later
                ' entities can address it.
                objRevolve(intSegs) = CreateLineCI(objPart, objSketch, dblXS, dblYS, objEntity.Zs, PntE, dblXE, dblYE, objEntity.Ze, PntS, mUnits, objEntity.Construction)


                dblLastX = dblXE
                dblLastY = dblYE


                ' Each line carries three restraint slots and three dimension slots, indexed 0 to
                ' 2. Slot k of both is applied in the same pass, restraint first.
                For k = 0 To 2
                    eRestraint = objEntity.Restraint(k)
                    Select Case eRestraint
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, objSketch, objRevolve(intSegs))
                        Case EntitiesCI.Restraints.Horizontal
                            ConstraintHorizontalCI(objPart, objSketch, objRevolve(intSegs))
                        Case EntitiesCI.Restraints.None
                        Case EntitiesCI.Restraints.Vertical
                            ConstraintVerticalCI(objPart, objSketch, objRevolve(intSegs))
                    End Select

                    ' Dimension slot k selects either a driving dimension or a geometric relation.
                    ' Dimx and dimy give the text position and are multiplied by mUnits like the
                    ' geometry.
                    eDimension = objEntity.DimensionType(k)
                    Select Case eDimension
                        Case EntitiesCI.DimensionOrient.FreeLengthAngle
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            ' This partner encoding recurs below. 0 selects the part origin and
                            ' sets blnNewWay to False; -1 selects the revolve axis held in
                            ' objRevolveEntity; a positive n selects the segment created n steps
                            ' earlier. Example: with intSegs = 5 and a partner of 2, objRevolve(3)
                            ' is used.
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else
                                If objEntity.DimensionPartner(k) = -1 Then
                                    objPart2 = objRevolveEntity
                                Else
                                    objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                                End If
                            End If
                            ciAddDimensionAtAngle(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay, objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        ' For a two-line angle only -1 has a special meaning (the axis). Every
                        ' other partner value is taken as a backward offset into objRevolve.
                        Case EntitiesCI.DimensionOrient.TwoLineAngle
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            If objEntity.DimensionPartner(k) = -1 Then
                                objPart2 = objRevolveEntity
                            Else
                                objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                            End If
                            ciAddDimensionTwoLineAngle(objPart, objSketch, objRevolve(intSegs), objPart2, objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        ' Free-length horizontal and vertical dimensions and the diameter case
                        ' take no partner; they dimension this segment alone.
                        Case EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            ciAddFreeLengthHorizontalDimension(objPart, objSketch, objRevolve(intSegs), objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.FreeLengthVertical
                            ciAddFreeLengthVerticalDimension(objPart, objSketch, objRevolve(intSegs), objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Diameter
                            ciAddDiameterDimension(objPart, objSketch, objRevolve(intSegs), objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        ' Horizontal and vertical dimensions resolve their partner with the same 0
                        ' / -1 / offset rule as the free angle above.
                        Case EntitiesCI.DimensionOrient.Horizontal
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else
                                If objEntity.DimensionPartner(k) = -1 Then
                                    objPart2 = objRevolveEntity
                                Else
                                    objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                                End If
                            End If
                            ciAddHorizontalDimension(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay, objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Vertical
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else
                                If objEntity.DimensionPartner(k) = -1 Then
                                    objPart2 = objRevolveEntity
                                Else
                                    objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                                End If
                            End If
                            ciAddVerticalDimension(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay, objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Equal
                            ' From here on, most relations take the partner only as a backward
                            ' offset into objRevolve. The origin and axis codes are not translated
                            ' for them.
                            ConstraintEqualCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Parallel
                            ConstraintParallelCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        ' Symmetrical is matched but adds nothing to the sketch.
                        Case EntitiesCI.DimensionOrient.Symmetrical
                        Case EntitiesCI.DimensionOrient.Tangent
                            ConstraintTangentCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Concentric
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            ' Concentric maps partner 0 to the origin. Any other value is an
                            ' offset; there is no axis case here.
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else
                                objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                            End If
                            ConstraintConcentricCI(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay)
                        Case EntitiesCI.DimensionOrient.Coincident
                            ConstraintCoincidentCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Colinear
                            ConstraintColinearCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Perpendicular
                            ConstraintPerpendicularCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Middle
                            ConstraintMiddleCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Pierce
                            ConstraintPierceCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                    End Select
                Next k

            ElseIf TypeOf (objEntity) Is CircleCI Then


                intSegs += 1
                ' The center and diameter are passed as stored, so RotateRad does not affect
                ' circles. The circle is stored at the new intSegs index like a line.
                objRevolve(intSegs) = CreateCircleCI(objPart, objSketch, objEntity.Xc, objEntity.Yc, objEntity.Zc, objEntity.Diameter, mUnits, objEntity.Construction)


                For k = 0 To 2
                    eRestraint = objEntity.Restraint(k)
                    ' For circles only Fixed adds a constraint. Horizontal, None and Vertical are
                    ' matched but do nothing.
                    Select Case eRestraint
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, objSketch, objRevolve(intSegs))
                        Case EntitiesCI.Restraints.Horizontal
                        Case EntitiesCI.Restraints.None
                        Case EntitiesCI.Restraints.Vertical
                    End Select

                    eDimension = objEntity.DimensionType(k)
                    ' A circle's dimension slots act only for Diameter and Concentric; any other
                    ' type in those slots is ignored.
                    Select Case eDimension
                        Case EntitiesCI.DimensionOrient.Diameter
                            ciAddDiameterDimension(objPart, objSketch, objRevolve(intSegs), objEntity.Dimx(k) * mUnits, objEntity.dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Concentric
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else
                                objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                            End If
                            ConstraintConcentricCI(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay)
                    End Select
                Next k


            ElseIf TypeOf (objEntity) Is RectangleCI Then

                'Note: The RectangleCI is only used as a convience for
                'constructing other shapes (i.e. USA Standard Splines)

            ElseIf TypeOf (objEntity) Is EllipseCI Then

                ' The ellipse is built from dblA and dblB alone. It is not stored in objRevolve
                ' and does not advance intSegs, so partner offsets of later entities do not count
                ' ellipses.
                Dim objECI As EllipseCI = CType(objEntity, EllipseCI)
                CreateEllipseCI(objPart, objSketch, objECI.dblA, objECI.dblB, mUnits, objEntity.Construction)


            ElseIf TypeOf (objEntity) Is ArcByCSECI Then


                intSegs += 1
                ' The arc is built from its center, start and end points, and Direction is
                ' narrowed to Short for CreateArcCI. None of these points is rotated by RotateRad.
                objRevolve(intSegs) = CreateArcCI(objPart, objSketch, objEntity.Xc, objEntity.Yc, objEntity.Zc, objEntity.Xs, objEntity.Ys, objEntity.Zs, Nothing, objEntity.Xe, objEntity.Ye, objEntity.Ze, Nothing, mUnits, objEntity.Construction, CType(objEntity.Direction, Short))


                ' For arcs only the Fixed restraint is applied; any other restraint value in the
                ' three slots is ignored.
                For k = 0 To 2
                    eRestraint = objEntity.Restraint(k)
                    If eRestraint = EntitiesCI.Restraints.Fixed Then
                        ConstraintFixedCI(objPart, objSketch, objRevolve(intSegs))
                    End If

                    eDimension = objEntity.DimensionType(k)
                    Select Case eDimension
                        Case EntitiesCI.DimensionOrient.Diameter
                            ' The arc's diameter dimension is always placed at 0, 0, whatever Dimx
                            ' and Dimy hold, and it is not scaled.
                            ciAddDiameterDimension(objPart, objSketch, objRevolve(intSegs), 0, 0, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Horizontal
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else
                                objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                            End If
                            ciAddHorizontalDimension(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay, objEntity.DimX(k) * mUnits, objEntity.Dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Vertical
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else
                                objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                            End If
                            ciAddVerticalDimension(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay, objEntity.DimX(k) * mUnits, objEntity.Dimy(k) * mUnits, 0, objEntity.DimensionName(k))
                        Case EntitiesCI.DimensionOrient.Equal
                            ConstraintEqualCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Parallel
                            ConstraintParallelCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        Case EntitiesCI.DimensionOrient.Symmetrical
                        Case EntitiesCI.DimensionOrient.Tangent
                            ConstraintTangentCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                        ' Arc concentric uses the same rule as for circles: 0 is the origin, and
                        ' anything else is an offset to an earlier segment.
                        Case EntitiesCI.DimensionOrient.Concentric
                            Dim objPart2 As Object
                            Dim blnNewWay As Boolean = True
                            If objEntity.DimensionPartner(k) = 0 Then
                                objPart2 = GetOrigin(objPart)
                                blnNewWay = False
                            Else 'assume the partner was a line
                                objPart2 = objRevolve(intSegs - objEntity.DimensionPartner(k))
                            End If
                            ConstraintConcentricCI(objPart, objSketch, objRevolve(intSegs), objPart2, blnNewWay)
                        Case EntitiesCI.DimensionOrient.Coincident
                            ConstraintCoincidentCI(objPart, objSketch, objRevolve(intSegs), objRevolve(intSegs - objEntity.DimensionPartner(k)))
                    End Select
                Next k


            ElseIf TypeOf (objEntity) Is SplineCI Then


                Dim objSCI As SplineCI = CType(objEntity, SplineCI)
                Dim objOut As New Object

                ' A spline advances intSegs, so partner offsets of later entities count it as one
                ' position. This branch does not write its objRevolve slot, however.
                intSegs += 1

                ' Only 2D splines are drawn as a chain of arcs, and only when the Tooth_Creation
                ' option is With_Arcs. All other splines go through CreateSplineCI. Both paths
                ' receive RotateRad and the Constrain_Involute_Sketch option, so any rotation of
                ' spline points is done inside those routines.
                If objSCI.Is2d = True And Default1.objOptions.Tooth_Creation = Options.enmToothCreation.With_Arcs Then
                    objOut = CreateSeriesofArcs(objPart, objSketch, objSCI.DB, mUnits, objSCI.Construction,
                     Default1.objOptions.Constrain_Involute_Sketch, RotateRad)
                Else
                    objOut = CreateSplineCI(objPart, objSketch, objSCI.intSplineNumber, objSCI.dblSimplify, objSCI.DB, mUnits,
                     objSCI.Is2d, objSCI.Construction, Default1.objOptions.Constrain_Involute_Sketch, RotateRad)
                End If

            End If
        Next

        ' The name is applied only after all geometry and relations exist. The object returned is
        ' objSketch, which is either the caller's active sketch or the one inserted above.
        SetName(objSketch, strName)

        Return objSketch

    End Function

End Module
