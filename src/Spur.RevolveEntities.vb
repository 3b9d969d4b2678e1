' Builds the 2D sketch geometry for a gear's CAD model. The outputs are closed revolve profiles
' for the gear body, reference construction circles (or a rack line), and a tooth-space profile
' made of involute splines joined by fillet and root arcs. Each getter builds a new
' Microsoft.VisualBasic.Collection of LineCI, CircleCI, ArcByCSECI or SplineCI entities from the
' gear's dimension fields, adding restraints and named dimensions. The setters only store the
' value in a backing field. The two revolve getters empty the stored m_colRevolveEntities before
' building. The tooth profile reads interleaved x, y point pairs from myDB, and myRackForCAD
' returns a rack tooth outline in the same interleaved layout.
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Soap
Imports GearTrax.Formulas
Imports System.Runtime.InteropServices

Partial Public Class Spur : Inherits Materials

#Region " Class Data (Compatible with Previous Version XXV) "

#End Region

#Region " Class Members (do not serialize) "

#End Region

#Region " Class Members (Not in Class Data) "
#End Region

#Region " Gear Specifications "
    ''' <summary>
    ''' Returns a new closed loop of six lines in which each line starts at the previous line's end
    ''' and the sixth ends at the first one's start. Axial positions come from the Y-named values
    ''' and radial positions from the X-named values, so dblYs and dblYc lie along the sketch x
    ''' axis.
    ''' </summary>
    Public Property colFaceRevolveEntities(ByVal myAP As AssyPosition) As Collection
        Get
            'Revolve Profile for 2D Sketch
            Dim intCounter As Short
            Dim sngInch As Single = Inch
            Dim dblYc, dblYs, dblXe, dblXs As Double

            ' Removing item 1 Count times empties the stored collection, because each removal
            ' shifts the remaining items down; removing by the loop index would skip items and run
            ' past the end.
            If Not m_colRevolveEntities Is Nothing Then
                For intCounter = 1 To m_colRevolveEntities.Count Step 1
                    m_colRevolveEntities.Remove(1)
                Next
            End If

            ' Example: pitch diameter 4, face width 1, addendum 0.25 and dblPitchDepthRack 0.5
            ' give the corners (0.5,0), (0.5,3), (-0.25,3), (-0.25,2), (0.25,2), (0.25,0).
            dblXe = dblPitchDiameter / 2 + dblFaceWidth
            dblXs = dblPitchDiameter / 2
            dblYc = -dblAddendum
            dblYs = dblPitchDepthRack

            Dim myLine As New LineCI
            Dim colRevolveEntities As New Microsoft.VisualBasic.Collection

            colRevolveEntities.Add(New LineCI)
            ' Collection is 1-based, so indexing by Count fetches the LineCI just added; myLine
            ' then refers to that object, and the assignments below edit the entity held in the
            ' collection.
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = dblYs
            myLine.Ys = 0
            myLine.Xe = dblYs
            myLine.Ye = dblXe

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = dblYs
            myLine.Ys = dblXe
            myLine.Xe = dblYc
            myLine.Ye = dblXe

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = dblYc
            myLine.Ys = dblXe
            myLine.Xe = dblYc
            myLine.Ye = dblXs

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = dblYc
            myLine.Ys = dblXs
            myLine.Xe = dblYs / 2
            myLine.Ye = dblXs
            ' Only the three inner segments carry restraints (horizontal, vertical, horizontal);
            ' the three outer segments get none.
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = dblYs / 2
            myLine.Ys = dblXs
            myLine.Xe = dblYs / 2
            myLine.Ye = 0
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = dblYs / 2
            myLine.Ys = 0
            myLine.Xe = dblYs
            myLine.Ye = 0
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

            Return colRevolveEntities

        End Get
        Set(ByVal Value As Collection)
            m_colRevolveEntities = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the feature and part [component object name] revolve profile
    ''' [Auto-Constrained] [Collection]
    ''' </summary>
    ''' <value>Collection</value>
    ''' <returns>Returns Collection (Revolve Entites)</returns>
    ''' <remarks>
    ''' Use this routine to develop the entities of the cylinder
    ''' </remarks>
    Public Property colRevolveEntities(ByVal myAP As AssyPosition) As Collection
        Get
            'Revolve Profile for 2D Sketch
            Dim intCounter As Short
            Dim sngInch As Single = Inch

            Dim dblYc, dblYs, dblXe, dblXs As Double
            Dim oCompObj As Object = Nothing
            ' When myAP is Nothing, or it has no parent component, dblYs stays 0 and the profile
            ' is centred on the origin axially.
            If Not myAP Is Nothing Then oCompObj = myAP.objComponentParent

            If Not oCompObj Is Nothing Then
                ' For a part joined on one side, dblYs shifts the profile along the axis by this
                ' gear's dblMidPlane plus the parent's dblMidPlane plus the parent's hub
                ' projection on the facing side.
                If myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2 Then 'Offset Gear part
                    With oCompObj
                        ' The hub projection counts only when that hub's diameter is above 0, so a
                        ' side without a hub adds nothing; side 2 reads the parent's side 1 hub
                        ' and side 1 reads its side 2 hub.
                        Dim sngSide As Double = 0
                        If myAP.intMateType = MateType.Joined_Part_Side_2 Then
                            If .dblHubDiameterSide(1) > 0 Then sngSide = .dblHubProjectionSide(1)
                            ' Parent values are divided by the parent's Inch and multiplied by
                            ' this object's Inch to convert units; with a parent Inch of 25.4 and
                            ' an own Inch of 1, a parent dblMidPlane of 12.7 contributes 0.5.
                            dblYs = dblMidPlane + (.dblMidPlane / .Inch) * Inch + (sngSide / .Inch) * Inch
                        Else
                            If .dblHubDiameterSide(2) > 0 Then sngSide = .dblHubProjectionSide(2)
                            ' The side 1 case negates the whole offset, which puts the profile on
                            ' the opposite axial side of the parent.
                            dblYs = -(dblMidPlane + (.dblMidPlane / .Inch) * Inch + (sngSide / .Inch) * Inch)
                        End If
                    End With

                End If
            End If

            ' dblXs is half the axial width, dblXe the outer radius and dblYc the inner radius.
            ' External gears span from the axis to the major radius, and internal gears span from
            ' the minor radius out to the blank radius. A rack returns Nothing here, before the
            ' stored collection is cleared.
            Select Case External_Internal_Rack
                Case ExternalInternalRack.External
                    dblXs = dblMidPlane
                    dblXe = dblMajorDiameter / 2
                    dblYc = 0
                Case ExternalInternalRack.Internal
                    dblXs = dblMidPlane
                    dblXe = dblBlankOD / 2
                    dblYc = dblMinorDiameter / 2
                Case ExternalInternalRack.Rack
                    Return Nothing
            End Select

            ' This is the same emptying loop as in colFaceRevolveEntities.
            If Not m_colRevolveEntities Is Nothing Then
                For intCounter = 1 To m_colRevolveEntities.Count Step 1
                    m_colRevolveEntities.Remove(1)
                Next
            End If

            Dim myLine As New LineCI
            Dim colEntities As New Microsoft.VisualBasic.Collection

            colEntities.Add(New LineCI)
            myLine = colEntities(colEntities.Count)
            ' The four lines trace a rectangle clockwise: left edge up, top edge right, right edge
            ' down, bottom edge left. Example: dblMidPlane 0.5, major diameter 4 and dblYs 0 give
            ' the corners (-0.5,0), (-0.5,2), (0.5,2), (0.5,0).
            myLine.Xs = -dblXs + dblYs
            myLine.Ys = dblYc
            myLine.Xe = -dblXs + dblYs
            myLine.Ye = dblXe
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLine.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Horizontal
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "Side1"
            ' Label positions are derived from the profile size, so they scale with the gear; in
            ' the example above the OutsideRadius label lands at (1, 4).
            myLine.DimX(0) = dblYc / 2
            myLine.DimY(0) = dblXs / 2

            colEntities.Add(New LineCI)
            myLine = colEntities(colEntities.Count)
            myLine.Xs = -dblXs + dblYs
            myLine.Ys = dblXe
            myLine.Xe = dblXs + dblYs
            myLine.Ye = dblXe
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            myLine.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Vertical
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "OutsideRadius"
            myLine.DimX(0) = dblXs * 2
            myLine.DimY(0) = dblXe * 2

            colEntities.Add(New LineCI)
            myLine = colEntities(colEntities.Count)
            myLine.Xs = dblXs + dblYs
            myLine.Ys = dblXe
            myLine.Xe = dblXs + dblYs
            myLine.Ye = dblYc
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLine.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Horizontal
            ' Unlike Side1 and OutsideRadius, this dimension sets no DimensionPartner, so the
            ' partner keeps whatever value LineCI starts with.
            myLine.DimensionName(0) = "Side2"
            myLine.DimX(0) = dblYc / 2
            myLine.DimY(0) = -dblXs / 2


            colEntities.Add(New LineCI)
            myLine = colEntities(colEntities.Count)
            myLine.Xs = dblXs + dblYs
            myLine.Ys = dblYc
            myLine.Xe = -dblXs + dblYs
            myLine.Ye = dblYc
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            ' For an external gear the bottom edge lies on the axis (dblYc is 0) and gets a second
            ' restraint, Fixed, in slot 1; an internal gear's bottom edge is not fixed.
            If External_Internal_Rack = ExternalInternalRack.External Then myLine.Restraint(1) = EntitiesCI.Restraints.Fixed
            ' Given the Select above, a positive dblYc arises only in the Internal case with a
            ' positive minor diameter; only then does the bottom edge get a vertical dimension
            ' with partner -1.
            If dblYc > 0 Then
                myLine.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Vertical
                myLine.DimensionPartner(0) = -1 'Bore
                If External_Internal_Rack = ExternalInternalRack.External Then myLine.DimensionName(0) = "Bore" Else myLine.DimensionName(0) = "MinorDiameter"
                myLine.DimX(0) = -dblYc
                myLine.DimY(0) = dblXs * 2
            End If

            Return colEntities

        End Get
        Set(ByVal Value As Collection)
            m_colRevolveEntities = Value
        End Set
    End Property
    ''' <summary>
    ''' Auxiliray entities
    ''' </summary>
    ''' <value>Collection</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property colAuxiliarySketch() As Collection
        Get
            ' A new collection is built on every read, and the setter's stored value is not
            ' consulted. The result holds one line for a rack, five circles for an external gear
            ' and four for an internal gear.
            Dim colAuxiliary As New Collection
            Dim sngInch As Single = Inch

            If External_Internal_Rack = ExternalInternalRack.Rack Then 'Rack
                Dim myLine As New LineCI
                colAuxiliary.Add(New LineCI)
                myLine = colAuxiliary(colAuxiliary.Count)
                myLine.Xs = 0
                myLine.Ys = 0
                myLine.Xe = 0
                ' The rack line runs down from the origin for the full rack length; 20 teeth at a
                ' circle pitch of 0.5 end it at (0, -10).
                myLine.Ye = -intNumberOfTeeth * dblCirclePitch
                myLine.Construction = True
                myLine.Restraint(0) = EntitiesCI.Restraints.Fixed
            Else 'Gear
                'Pitch Diameter
                Dim myCircle As New CircleCI
                ' Each circle is centred at the origin and flagged as construction; slot 0 carries
                ' its diameter dimension and slot 1 a concentric relation with partner 0.
                colAuxiliary.Add(New CircleCI)
                myCircle = colAuxiliary(colAuxiliary.Count)
                myCircle.Xc = 0
                myCircle.Yc = 0
                myCircle.Zc = 0
                myCircle.Diameter = dblPitchDiameter
                myCircle.DimensionName(0) = "PitchDiameter"
                myCircle.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                ' Every label sits at x = pitch diameter, while the heights step through 1, 0.75,
                ' 0.5, 1.25 and 0.25 times the pitch diameter; for pitch diameter 4 that gives 4,
                ' 3, 2, 5 and 1.
                myCircle.DimX(0) = dblPitchDiameter
                myCircle.DimY(0) = dblPitchDiameter
                myCircle.Construction = True

                'Concentric
                myCircle.DimensionOrientation(1) = EntitiesCI.DimensionOrient.Concentric
                myCircle.DimensionPartner(1) = 0

                'Insert a Base Circle CIRCLE
                colAuxiliary.Add(New CircleCI)
                myCircle = colAuxiliary(colAuxiliary.Count)
                myCircle.Xc = 0
                myCircle.Yc = 0
                myCircle.Zc = 0
                myCircle.Diameter = dblBaseDiameter
                myCircle.DimensionName(0) = "BaseDiameter"
                myCircle.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                myCircle.DimX(0) = dblPitchDiameter
                myCircle.DimY(0) = dblPitchDiameter * 0.75
                myCircle.Construction = True

                'Concentric
                myCircle.DimensionOrientation(1) = EntitiesCI.DimensionOrient.Concentric
                myCircle.DimensionPartner(1) = 0

                ' Only external gears get the form diameter circle.
                If External_Internal_Rack = ExternalInternalRack.External Then
                    'Insert a Form Diameter CIRCLE
                    colAuxiliary.Add(New CircleCI)
                    myCircle = colAuxiliary(colAuxiliary.Count)
                    myCircle.Xc = 0
                    myCircle.Yc = 0
                    myCircle.Zc = 0
                    myCircle.Diameter = dblFormDiameter
                    myCircle.DimensionName(0) = "FormDiameter"
                    myCircle.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                    myCircle.DimX(0) = dblPitchDiameter
                    myCircle.DimY(0) = dblPitchDiameter * 0.5
                    myCircle.Construction = True

                    'Concentric
                    myCircle.DimensionOrientation(1) = EntitiesCI.DimensionOrient.Concentric
                    myCircle.DimensionPartner(1) = 0
                End If

                'Insert a MAJOR CIRCLE
                colAuxiliary.Add(New CircleCI)
                myCircle = colAuxiliary(colAuxiliary.Count)
                myCircle.Xc = 0
                myCircle.Yc = 0
                myCircle.Zc = 0
                myCircle.Diameter = dblMajorDiameter
                myCircle.DimensionName(0) = "MajorDiameter"
                myCircle.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                myCircle.DimX(0) = dblPitchDiameter
                myCircle.DimY(0) = dblPitchDiameter * 1.25
                myCircle.Construction = True

                'Concentric
                myCircle.DimensionOrientation(1) = EntitiesCI.DimensionOrient.Concentric
                myCircle.DimensionPartner(1) = 0

                'Insert a MINOR CIRCLE
                colAuxiliary.Add(New CircleCI)
                myCircle = colAuxiliary(colAuxiliary.Count)
                myCircle.Xc = 0
                myCircle.Yc = 0
                myCircle.Zc = 0
                myCircle.Diameter = dblMinorDiameter
                myCircle.DimensionName(0) = "MinorDiameter"
                myCircle.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                myCircle.DimX(0) = dblPitchDiameter
                myCircle.DimY(0) = dblPitchDiameter * 0.25
                myCircle.Construction = True

                'Concentric
                myCircle.DimensionOrientation(1) = EntitiesCI.DimensionOrient.Concentric
                myCircle.DimensionPartner(1) = 0
            End If

            Return colAuxiliary

        End Get
        Set(ByVal Value As Collection)
            ' The getter above ignores this stored value.
            Me.m_colAuxiliarySketch = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the tooth profile entities
    ''' [Auto-Constrained] [Collection]
    ''' </summary>
    ''' <value>Collection</value>
    ''' <returns>Returns Collection (Spline & Fillet Entites)</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property colToothEntitiesLegacy() As Collection
        Get
            'Profiles for 2D Sketch
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim dblAllmOR As Double = dblMajorDiameter / 2 + (0.02 * Inch)

            Dim colToothEntities As New Collection
            ' The shared frmGearTrax.blnCreatingModel flag is set to True here and is not reset
            ' anywhere in this getter.
            frmGearTrax.blnCreatingModel = True

            colToothEntities.Add(New SplineCI)
            Dim mySpline As SplineCI = colToothEntities(colToothEntities.Count)

            ' myDB returns x, y values interleaved (even index x, odd index y). dblDB is declared
            ' with upper bound Length/2 - 4, so it keeps the first Length/2 - 3 values; 202 source
            ' values give upper bound 97, which is 98 values or 49 points.
            Dim dblSource() As Double = myDB(Material_Condition, False, False)
            Dim dblDB(dblSource.Length / 2 - 4) As Double
            Dim shtCounter As Short
            For shtCounter = 0 To dblDB.Length - 1 Step 1
                dblDB(shtCounter) = dblSource(shtCounter)
            Next
            mySpline.DB = dblDB
            mySpline.Construction = False
            mySpline.Is2d = True
            ' The Constrain_Involute_Sketch option chooses between a Fixed involute spline and an
            ' unrestrained one; the mirrored spline below follows the same rule.
            If Default1.objOptions.Constrain_Involute_Sketch Then
                mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed
            Else
                mySpline.Restraint(0) = EntitiesCI.Restraints.None
            End If

            Dim blnCreateLadder As Boolean
            ' Example: pitch diameter 4, dedendum 0.3125 and fillet radius 0.1 give a threshold of
            ' 3.575, and a base diameter of 3.7588 exceeds it, so the tangent construction is
            ' used. At pitch diameter 10 the threshold is 9.575 and the base diameter of 9.397
            ' falls below it.
            If dblBaseDiameter > dblPitchDiameter - (dblDedendum - dblFilletRadius) * 2 Then 'Base Circle < Dedendum Diameter
                blnCreateLadder = True
            Else
                blnCreateLadder = False
            End If

            ' In this branch the fillet circle has radius dblFilletRadius and its centre lies at
            ' minor radius plus fillet radius from the origin, so it touches the minor circle. It
            ' is rotated so that the radial line through the last involute point, at angle
            ' dblBeta, is tangent to it.
            If blnCreateLadder Then
                Dim dblX1 As Double = dblDB(dblDB.Length - 2)
                Dim dblY1 As Double = dblDB(dblDB.Length - 1)
                Dim dblBeta As Double = Atan(-dblY1 / dblX1)
                Dim dblFR_x_dblMajorDiaNew As Double = dblFilletRadius / (dblFilletRadius + dblMinorDiameter / 2)
                ' Atan(f / Sqrt(1 - f²)) equals the arcsine of f. Fillet radius 0.1 and minor
                ' diameter 3.375 give f = 0.05594 and an angle of about -0.05597 rad.
                Dim dblFilletAngle As Double = -Atan(dblFR_x_dblMajorDiaNew / Sqrt(-dblFR_x_dblMajorDiaNew * dblFR_x_dblMajorDiaNew + 1))
                ' The distance Sqrt(R² - r²) is the tangent length from the origin to a circle of
                ' radius r whose centre is at distance R, so (dblX, dblY) is the tangent point on
                ' the dblBeta ray. With R 1.7875 and r 0.1 it is 1.7847.
                Dim dblX As Double = Sqrt((dblMinorDiameter / 2 + dblFilletRadius) ^ 2 - dblFilletRadius ^ 2) * Cos(dblBeta)
                Dim dblY As Double = Sqrt((dblMinorDiameter / 2 + dblFilletRadius) ^ 2 - dblFilletRadius ^ 2) * Sin(dblBeta)
                Dim dblCenterX2 As Double = (dblFilletRadius + dblMinorDiameter / 2) * Cos(dblFilletAngle + dblBeta)
                Dim dblCenterY2 As Double = (dblFilletRadius + dblMinorDiameter / 2) * Sin(dblFilletAngle + dblBeta)
                ' This point lies on the minor circle along the fillet centre's direction, which
                ' is where the fillet meets the minor circle.
                Dim dblPtX2 As Double = dblMinorDiameter / 2 * Cos(dblFilletAngle + dblBeta)
                Dim dblPtY2 As Double = dblMinorDiameter / 2 * Sin(dblFilletAngle + dblBeta)

                'Adjust rack to point beyond the fillet
                Dim shtTrim As Short
                Dim blnTrim As Boolean = False 'Just in case the details don't match the spur
                ' Each pass drops the last x, y pair while its x is below dblX, for up to ten
                ' pairs. ReDim Preserve to Length - 3 makes that the new upper bound, which
                ' removes two values. If any pair was dropped, one more is removed after the loop.
                For shtTrim = 1 To 10
                    If dblX > dblDB(dblDB.Length - 2) Then
                        ReDim Preserve dblDB(dblDB.Length - 3)
                        blnTrim = True
                    Else
                        Exit For
                    End If
                Next
                If blnTrim Then ReDim Preserve dblDB(dblDB.Length - 3)

                'Adjust the bottom to intersect the fillet
                If External_Internal_Rack = ExternalInternalRack.External Then
                    ' If the tangent point is inside the last remaining point, four points are
                    ' added on the straight run towards it, at fractions 0.96, 0.85, 0.69 and 0 of
                    ' the gap. Example: last point (1.9,-0.12) and tangent point (1.78,-0.10) give
                    ' the first new point (1.8952,-0.1192).
                    If dblX < dblDB(dblDB.Length - 2) Then
                        Dim dX As Double = dblDB(dblDB.Length - 2) - dblX
                        Dim dY As Double = dblDB(dblDB.Length - 1) + dblY
                        ' ReDim Preserve to upper bound Length + 1 grows the array by two values,
                        ' room for exactly one new pair.
                        ReDim Preserve dblDB(dblDB.Length + 1)
                        dblDB(dblDB.Length - 2) = dblX + dX * 0.96
                        dblDB(dblDB.Length - 1) = -dblY + dY * 0.96
                        ReDim Preserve dblDB(dblDB.Length + 1)
                        dblDB(dblDB.Length - 2) = dblX + dX * 0.85
                        dblDB(dblDB.Length - 1) = -dblY + dY * 0.85
                        ReDim Preserve dblDB(dblDB.Length + 1)
                        dblDB(dblDB.Length - 2) = dblX + dX * 0.69
                        dblDB(dblDB.Length - 1) = -dblY + dY * 0.69
                        ReDim Preserve dblDB(dblDB.Length + 1)
                        dblDB(dblDB.Length - 2) = dblX
                        dblDB(dblDB.Length - 1) = -dblY
                        mySpline.DB = dblDB
                    Else
                        ReDim Preserve dblDB(dblDB.Length + 1)
                        dblDB(dblDB.Length - 2) = dblX
                        dblDB(dblDB.Length - 1) = -dblY
                        mySpline.DB = dblDB
                    End If

                    'ADD THE FIRST ARC - FILLET
                    colToothEntities.Add(New ArcByCSECI)
                    myArc = colToothEntities(colToothEntities.Count)
                    myArc.Xc = dblCenterX2
                    myArc.Yc = -dblCenterY2
                    myArc.Xs = dblX
                    myArc.Ys = -dblY
                    myArc.Xe = dblPtX2
                    myArc.Ye = -dblPtY2
                    myArc.Direction = -1

                    'ADD THE SECOND ARC - DIAMETER
                    colToothEntities.Add(New ArcByCSECI)
                    myArc = colToothEntities(colToothEntities.Count)
                    myArc.Xc = 0
                    myArc.Yc = 0
                    myArc.Xs = dblPtX2
                    myArc.Ys = -dblPtY2
                    myArc.Xe = dblPtX2
                    myArc.Ye = dblPtY2
                    myArc.Direction = 1

                    'ADD THE THIRD ARC - FILLET
                    colToothEntities.Add(New ArcByCSECI)
                    myArc = colToothEntities(colToothEntities.Count)
                    myArc.Xc = dblCenterX2
                    myArc.Yc = dblCenterY2
                    myArc.Xs = dblPtX2
                    myArc.Ys = dblPtY2
                    myArc.Xe = dblX
                    myArc.Ye = dblY
                    myArc.Direction = -1

                    'ADD THE SECOND SPLINE
                    colToothEntities.Add(New SplineCI)
                    ' The second spline mirrors the first by reversing the pair order and negating
                    ' each y; [x0,y0,x1,y1] becomes [x1,-y1,x0,-y0], so it starts where the upper
                    ' fillet ends.
                    Dim mySpline2 As SplineCI = colToothEntities(colToothEntities.Count)
                    Dim myDB2(dblDB.Length - 1) As Double
                    Dim intCounter3 As Short = 0
                    Dim intCounter2 As Short
                    For intCounter2 = dblDB.Length - 2 To 0 Step -2
                        myDB2(intCounter3) = dblDB(intCounter2)
                        myDB2(intCounter3 + 1) = -dblDB(intCounter2 + 1)
                        intCounter3 += 2
                    Next
                    mySpline2.DB = myDB2
                    mySpline2.Construction = False
                    mySpline2.Is2d = True
                    If Default1.objOptions.Constrain_Involute_Sketch Then
                        mySpline2.Restraint(0) = EntitiesCI.Restraints.Fixed
                    Else
                        mySpline2.Restraint(0) = EntitiesCI.Restraints.None
                    End If
                End If
            Else
                'Calculate straight line from last Involute point to Fillet point - using trig

                Dim dblX1 As Double = dblDB(dblDB.Length - 2)
                ' In this branch the fillet circle passes through the last involute point, taken
                ' here with its y negated.
                Dim dblY1 As Double = -dblDB(dblDB.Length - 1)
                Dim dblR As Double = dblFilletRadius
                Dim dblR2 As Double = dblMinorDiameter / 2 + dblR
                Dim dblH As Double = Math.Sqrt(dblX1 ^ 2 + dblY1 ^ 2)
                ' Origin, last point and fillet centre form a triangle with sides dblH, dblR2 and
                ' dblR. The half-angle formula tan(A/2) = Sqrt((s-b)(s-c)/(s(s-a))) gives
                ' dblAlpha, the angle at the origin. Abs keeps the square root defined when the
                ' lengths cannot close a triangle.
                Dim dblSemi As Double = (dblR + dblR2 + dblH) / 2
                Dim dblNumerator As Double = Math.Abs((dblSemi - dblR2) * (dblSemi - dblH))
                Dim dblDenominator As Double = Math.Abs(dblSemi * (dblSemi - dblR))
                ' Example: R 0.1, R2 1.7875 and H 1.85 give s 1.86875, a ratio of 0.00046089 and
                ' dblAlpha of about 0.04293 rad, which the law of cosines confirms.
                Dim dblAlpha As Double = Math.Atan(Math.Sqrt(dblNumerator / dblDenominator)) * 2
                Dim dblBeta As Double = dblAlpha
                Dim dblGamma As Double
                ' dblGamma stays 0 when the last point lies on the x axis.
                If dblY1 <> 0 Then
                    dblGamma = Math.Atan(dblY1 / dblX1)
                End If
                ' Rotating the last point's direction by dblAlpha gives the fillet centre
                ' direction. (dblX3, dblY3) is the fillet centre at radius dblR2, and (dblX4,
                ' dblY4) is its contact point on the minor circle.
                Dim dblDelta As Double = dblGamma - dblBeta

                Dim dblX2 As Double = dblX1
                Dim dblY2 As Double = dblY1
                Dim dblX3 As Double = Math.Cos(dblDelta) * dblR2
                Dim dblY3 As Double = Math.Sin(dblDelta) * dblR2
                Dim dblX4 As Double = Math.Cos(dblDelta) * dblMinorDiameter / 2
                Dim dblY4 As Double = Math.Sin(dblDelta) * dblMinorDiameter / 2

                'Angle
                Dim dblTemp As Double = GetLineAngle(dblDB(dblDB.Length - 2), -dblDB(dblDB.Length - 1), _
                                               dblDB(dblDB.Length - 4), -dblDB(dblDB.Length - 3)) * (Math.PI / 180)
                ' GetLineAngle's result is treated as degrees and converted to radians; dblAngle3
                ' is the complement of the last segment's angle.
                Dim dblAngle3 As Double = Math.PI / 2 - dblTemp
                'Angle 2
                Dim dblAngle2 As Double = Math.Atan((dblX2 - dblX3) / (dblY2 - dblY3))

                'Calculate arc center - X
                Dim dblCenterX3 As Double = dblX3 - (Math.Cos(dblAngle3) * dblFilletRadius)

                'Calculate arc center - Y
                Dim dblCenterY3 As Double = dblY3 + (Math.Sin(dblAngle3) * dblFilletRadius)

                ' The appended pair is the point one fillet radius from (dblX3, dblY3) along
                ' dblAngle3. It ends the involute spline and starts the lower fillet arc, whose
                ' centre is (dblX3, -dblY3).
                ReDim Preserve dblDB(dblDB.Length + 1)

                'Add the next line point to the Involute
                dblDB(dblDB.Length - 2) = dblCenterX3
                dblDB(dblDB.Length - 1) = -dblCenterY3
                mySpline.DB = dblDB

                'ADD THE FIRST ARC - FILLET
                colToothEntities.Add(New ArcByCSECI)
                myArc = colToothEntities(colToothEntities.Count)
                myArc.Xc = dblX3
                myArc.Yc = -dblY3
                myArc.Xs = dblCenterX3
                myArc.Ys = -dblCenterY3
                myArc.Xe = dblX4
                myArc.Ye = -dblY4
                myArc.Direction = -1

                'ADD THE SECOND ARC - DIAMETER
                colToothEntities.Add(New ArcByCSECI)
                myArc = colToothEntities(colToothEntities.Count)
                myArc.Xc = 0
                myArc.Yc = 0
                myArc.Xs = dblX4
                myArc.Ys = -dblY4
                myArc.Xe = dblX4
                myArc.Ye = dblY4
                myArc.Direction = 1

                'ADD THE THIRD ARC - FILLET
                colToothEntities.Add(New ArcByCSECI)
                myArc = colToothEntities(colToothEntities.Count)
                myArc.Xc = dblX3
                myArc.Yc = dblY3
                myArc.Xs = dblX4
                myArc.Ys = dblY4
                myArc.Xe = dblCenterX3
                myArc.Ye = dblCenterY3
                myArc.Direction = -1

                'ADD THE SECOND SPLINE
                colToothEntities.Add(New SplineCI)
                ' This builds the same reversed, y-negated mirror as in the other branch, so the
                ' second spline starts where the upper fillet ends here.
                Dim mySpline2 As SplineCI = colToothEntities(colToothEntities.Count)
                Dim myDB2(dblDB.Length - 1) As Double
                Dim intCounter3 As Short = 0
                Dim intCounter2 As Short
                For intCounter2 = dblDB.Length - 2 To 0 Step -2
                    myDB2(intCounter3) = dblDB(intCounter2)
                    myDB2(intCounter3 + 1) = -dblDB(intCounter2 + 1)
                    intCounter3 += 2
                Next
                mySpline2.DB = myDB2
                mySpline2.Construction = False
                mySpline2.Is2d = True
                If Default1.objOptions.Constrain_Involute_Sketch Then
                    mySpline2.Restraint(0) = EntitiesCI.Restraints.Fixed
                Else
                    mySpline2.Restraint(0) = EntitiesCI.Restraints.None
                End If
            End If

            'Add Tooth Spaces to Root
            colToothEntities.Add(New ArcByCSECI)
            ' The root arc runs about the origin from the first involute point's mirror to that
            ' point. Its direction is -1 for external gears and 1 for internal, and no direction
            ' is set for a rack.
            myArc = colToothEntities(colToothEntities.Count)
            ' myDB is read again rather than reusing dblDB, so the arc uses the first pair as myDB
            ' returns it, unaffected by the trimming above.
            Dim myDB4() As Double = myDB(Material_Condition, False, False)
            myArc.Xs = myDB4(0)
            myArc.Ys = -myDB4(1)
            myArc.Xe = myDB4(0)
            myArc.Ye = myDB4(1)
            myArc.Xc = 0
            myArc.Yc = 0
            If External_Internal_Rack = ExternalInternalRack.External Then myArc.Direction = -1
            If External_Internal_Rack = ExternalInternalRack.Internal Then myArc.Direction = 1
            myArc.DimensionOrientation(0) = EntitiesCI.DimensionOrient.Concentric
            myArc.DimensionPartner(0) = 0

            Return colToothEntities

        End Get
        Set(ByVal Value As Collection)
            Me.m_colToothEntities = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns an array with the DB points for a rack
    ''' Output:   an array with the DB points
    ''' </summary>
    ''' <value>Read Only</value>
    ''' <returns>Double</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Private ReadOnly Property myRackForCAD() As Double()

        Get
            Dim shtCounter As Single = 0

            ' The protuberance is doubled and divided by the cosine of the normal pressure angle,
            ' and the result widens the tooth space term below.
            Dim dblProt As Double = dblHobProtuberance * 2 / Cos(dblNormalPressureAngle * (Math.PI / 180))

            Dim iAngle As Double = dblNormalPressureAngle
            Dim dblFR As Double = dblFilletRadius
            Dim myDB(19) As Double

            Dim gamma As Double
            Dim Y(3) As Double
            Dim X(3) As Double
            Dim XFP1(6) As Double
            Dim YFP1(6) As Double

            ' X(1) is half of (circle pitch × helical factor − normal tooth thickness +
            ' protuberance), plus tan(pressure angle) × addendum. With circle pitch π, factor 1,
            ' thickness π/2, no protuberance, 20° and addendum 1, X(1) is 1.1494.
            X(1) = (dblCirclePitch * dblHelicalFactor - dblToothThicknessNormal + dblProt) / 2 + Math.Tan(dblNormalPressureAngle * (Math.PI / 180)) * dblAddendum
            X(0) = -X(1)
            ' At the dedendum line the flank offset is subtracted instead; with dedendum 1.25 in
            ' the same example, X(2) is 0.7854 - 0.4550 = 0.3304.
            X(3) = -((dblCirclePitch * dblHelicalFactor - dblToothThicknessNormal + dblProt) / 2) + Math.Tan(dblNormalPressureAngle * (Math.PI / 180)) * dblDedendum
            X(2) = -X(3)
            Y(0) = dblAddendum
            Y(1) = dblAddendum
            Y(2) = -dblDedendum
            Y(3) = -dblDedendum

            ' For the corner between the root line and a flank tilted by the pressure angle,
            ' tan(gamma) × fillet radius is the distance from the corner to the fillet's tangent
            ' point; at 20° gamma is 35°, and a radius of 0.3 gives 0.2101.
            gamma = (90 - iAngle) / 2 * (Math.PI / 180)
            ' Point 1 lies one fillet radius above the root line, point 3 directly below it on the
            ' root line, and point 2 is one fillet radius from point 1, set off from it by the
            ' pressure angle below its x direction.
            XFP1(1) = X(2) - Math.Tan(gamma) * dblFR
            XFP1(2) = XFP1(1) + Math.Cos(dblNormalPressureAngle * (Math.PI / 180)) * dblFR
            XFP1(3) = XFP1(1)
            YFP1(1) = Y(2) + dblFR
            YFP1(2) = YFP1(1) - Math.Sin(dblNormalPressureAngle * (Math.PI / 180)) * dblFR
            YFP1(3) = Y(2)
            XFP1(4) = X(3) + Math.Tan(gamma) * dblFR
            XFP1(6) = XFP1(4) - Math.Cos(dblNormalPressureAngle * (Math.PI / 180)) * dblFR
            XFP1(5) = XFP1(4)
            YFP1(4) = Y(3) + dblFR
            YFP1(6) = YFP1(4) - Math.Sin(dblNormalPressureAngle * (Math.PI / 180)) * dblFR
            YFP1(5) = Y(3)

            ' The 20 values form ten pairs stored as (-Y, -X), so rack height runs along the
            ' output x and rack width along the output y. The last five pairs repeat the first
            ' five in reverse order with y negated, which makes the outline symmetric; the
            ' example's first pair is (-1, -1.1494).
            myDB(0) = -Y(1)
            myDB(1) = -X(1)
            myDB(2) = -Y(2)
            myDB(3) = -X(2)
            myDB(4) = -YFP1(1)
            myDB(5) = -XFP1(1)
            myDB(6) = -YFP1(2)
            myDB(7) = -XFP1(2)
            myDB(8) = -YFP1(3)
            myDB(9) = -XFP1(3)
            myDB(10) = -YFP1(3)
            myDB(11) = XFP1(3)
            myDB(12) = -YFP1(2)
            myDB(13) = XFP1(2)
            myDB(14) = -YFP1(1)
            myDB(15) = XFP1(1)
            myDB(16) = -Y(2)
            myDB(17) = X(2)
            myDB(18) = -Y(1)
            myDB(19) = X(1)

            Return myDB

        End Get

    End Property
#End Region


End Class
