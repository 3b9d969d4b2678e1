' Builds the 2D sketch profiles that the Sprocket class hands out as Collections of line, arc and
' spline entities, to be revolved in a 3D sketch or written to DXF. Each getter starts from an
' empty Collection. It appends line and arc entities in path order, so each entity starts where
' the one before it ends. It also attaches restraint and dimension hints that refer to earlier
' entities. The getters only read sizes from this class and its HubBore base; the one exception is
' that the DIN getter first empties m_colRevolveEntities. Option Strict Off lets the Object
' fetched from a Collection go into LineCI or ArcByCSECI variables, and lets Double results go
' into Single locals, without casts.
Option Strict Off
Option Explicit On
Imports System.IO
Imports CADCam.Formulas.Utility
Imports CADCam.Geometry
Imports GearTrax.HelperRoutines
Partial Public Class Sprocket
	Inherits HubBore
#Region " sprocket BMP for AutoCAD 3D Sketch "
    ''' <summary>
    ''' Browsable(False) hides this property from designer property grids. The getter builds a new
    ''' cross-section Collection on every read and never stores it; only the setter writes
    ''' m_colRevolveEntities. The outline starts at the axis, steps across every strand's tooth, and
    ''' returns along y = 0 to its starting point.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
     Public Property colDINRevolveEntities() As Collection
        Get
            Dim intStrand As Short
            Dim sngArcOffset As Single
            ' Halving dblSprocketWidthTotal puts x = 0 at the middle of the full width, so strand
            ' 0's face sits at -sngHalfSprocketWidth. The per-strand tooth geometry below uses
            ' dblSprocketWidth instead of the total.
            Dim sngHalfSprocketWidth As Single = dblSprocketWidthTotal / 2
            Dim dblGapBetweenStrands As Double
            Dim dblRadius As Double = OD / 2 - h1
            Dim objLine As LineCI
            Dim objArc As ArcByCSECI
            Dim colEnts As Collection

            'erase any existing entities
            If m_colRevolveEntities Is Nothing = False Then
                ' The For bound is read only once, so removing item 1 Count times empties the
                ' collection even though it shrinks on each pass. Removing index intStrand instead
                ' would skip items and run past the end.
                For intStrand = 1 To m_colRevolveEntities.Count()
                    m_colRevolveEntities.Remove(1)
                Next
            End If

            objLine = New LineCI
            objArc = New ArcByCSECI
            colEnts = New Collection
            ' Each pass draws one strand from left to right. Every strand except the last adds six
            ' entities: side line, corner arc, tip line, corner arc, side line and relief line.
            ' The last strand adds five, ending with a line down to the axis. A single strand
            ' therefore yields face line, arc, tip line, arc and closing line.
            For intStrand = 0 To intNumberOfStrands - 1   ' build tooth no. intStrand
                dblGapBetweenStrands = -(sngArcOffset + Me(intSeries))
                ' The offset shifts strand k right by k times Me(intSeries); with Me(intSeries) =
                ' 10 and three strands the offsets are 0, 10 and 20. It is set at the top of each
                ' pass, so after the loop it still holds the last strand's offset, which the
                ' centerline relies on.
                sngArcOffset = Me(intSeries) * intStrand
                ' Only strand 0 starts on the axis (Ys = 0) and carries named driving dimensions.
                ' Later strands start at MHD / 2, where the previous strand's relief line ended,
                ' and are tied to earlier entities through Equal, Colinear or Tangent hints
                ' instead of names.
                If intStrand = 0 Then
                    '=======================================================================
                    ' face
                    '=======================================================================
                    colEnts.Add(New LineCI)
                    objLine = colEnts(colEnts.Count)
                    objLine.Xs = -sngHalfSprocketWidth + sngArcOffset
                    objLine.Ys = 0
                    objLine.Xe = -sngHalfSprocketWidth + sngArcOffset
                    objLine.Ye = OD / 2 - h1
                    objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    objLine.DimensionPartner(0) = 0
                    objLine.DimensionName(0) = "SprocketSide1"
                    ' Dimension label positions come from the entity's own end point (half its y,
                    ' twice its x) rather than fixed numbers, so they move with the part's size.
                    ' The same pattern repeats for every named dimension in this file.
                    objLine.DimX(0) = objLine.Ye / 2
                    objLine.DimY(0) = objLine.Xe * 2
                    objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    objLine.DimensionName(1) = "SprocketFaceRadius"
                    objLine.DimX(1) = objLine.Ye / 2
                    objLine.DimY(1) = objLine.Xe * 2
                Else
                    ' A later strand's left side runs up from MHD / 2 to the same height as strand
                    ' 0's face top. Its Equal hint replaces a named dimension, so only strand 0's
                    ' values drive the sketch.
                    colEnts.Add(New LineCI)
                    objLine = colEnts(colEnts.Count)
                    objLine.Xs = -sngHalfSprocketWidth + sngArcOffset
                    objLine.Ys = MHD / 2
                    objLine.Xe = -sngHalfSprocketWidth + sngArcOffset
                    objLine.Ye = OD / 2 - h1
                    objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    objLine.DimensionPartner(0) = 2
                End If
                '=======================================================================
                ' tooth entity 1, counting from the spocket centerplane outside diameter point
                '=======================================================================
                colEnts.Add(New ArcByCSECI)
                objArc = colEnts(colEnts.Count)
                ' The first corner arc is centered dblChainPitch to the right of the strand's left
                ' side, level with the face top. It runs from that face top (x offset 0) to the
                ' tip at x offset g and y = OD / 2, rounding the corner between side and tip.
                objArc.Xc = -sngHalfSprocketWidth + dblChainPitch + sngArcOffset
                objArc.Yc = OD / 2 - h1
                objArc.Xs = -sngHalfSprocketWidth + sngArcOffset
                objArc.Ys = OD / 2 - h1
                objArc.Xe = -sngHalfSprocketWidth + g + sngArcOffset
                objArc.Ye = OD / 2
                objArc.Direction = -1
                objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                objArc.DimensionPartner(0) = 1
                ' Only strand 0's arc gets the named "SprocketTipRadius" dimension. Later strands'
                ' arcs use an Equal hint with partner 6, which matches the six entities each
                ' earlier strand adds.
                If intStrand = 0 Then
                    objArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Diameter
                    objArc.DimensionName(1) = "SprocketTipRadius"
                    objArc.DimX(1) = objArc.Ye / 2
                    objArc.DimY(1) = objArc.Xe * 2
                Else
                    objArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                    objArc.DimensionPartner(1) = 6
                End If
                colEnts.Add(New LineCI)
                objLine = colEnts(colEnts.Count)
                ' The tip line runs horizontally at OD / 2 from x offset g to dblSprocketWidth -
                ' g, so its length is dblSprocketWidth - 2 * g. For example, a width of 12 and g
                ' of 2 leave a flat tip 8 long.
                objLine.Xs = -sngHalfSprocketWidth + g + sngArcOffset
                objLine.Ys = OD / 2
                objLine.Xe = -sngHalfSprocketWidth + dblSprocketWidth - g + sngArcOffset
                objLine.Ye = OD / 2
                objLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                If intStrand = 0 Then
                    objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                    objLine.DimensionPartner(0) = 0
                    objLine.DimensionName(0) = "SprocketOutsideRadius"
                    objLine.DimX(0) = objLine.Ye / 2
                    objLine.DimY(0) = objLine.Xe * 2
                    objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    objLine.DimensionName(1) = "SprocketTipLength"
                    objLine.DimX(1) = objLine.Ye / 2
                    objLine.DimY(1) = objLine.Xe * 2
                Else
                    objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    objLine.DimensionPartner(0) = 6
                    objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Colinear
                    objLine.DimensionPartner(1) = 6
                End If
                '=======================================================================
                ' tooth entity 2, counting from the spocket centerplane outside diameter point
                '=======================================================================
                colEnts.Add(New ArcByCSECI)
                objArc = colEnts(colEnts.Count)
                ' This arc mirrors the first one inside the strand. Its center is dblChainPitch
                ' left of the strand's right side (x offset dblSprocketWidth), and it drops from
                ' the tip end back to the face-top height at that side.
                objArc.Xc = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset - dblChainPitch
                objArc.Yc = OD / 2 - h1
                objArc.Xs = -sngHalfSprocketWidth + dblSprocketWidth - g + sngArcOffset
                objArc.Ys = OD / 2
                objArc.Xe = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset
                objArc.Ye = OD / 2 - h1
                objArc.Direction = -1

                If intStrand = 0 Then
                    objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    objArc.DimensionPartner(0) = 2
                Else
                    objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    objArc.DimensionPartner(0) = 6
                End If
                ' On the last strand the right side drops all the way to y = 0 so the section
                ' closes at the axis. Every other strand stops at MHD / 2 and adds a relief line
                ' across to the next strand.
                If intStrand = intNumberOfStrands - 1 Then
                    colEnts.Add(New LineCI)
                    objLine = colEnts(colEnts.Count)
                    objLine.Xs = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset
                    objLine.Ys = OD / 2 - h1
                    objLine.Xe = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset
                    objLine.Ye = 0
                    objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    objLine.DimensionPartner(1) = 1
                    objLine.DimensionOrient(2) = EntitiesCI.DimensionOrient.Equal
                    ' The partner value equals the number of entities already in the collection
                    ' when this line is added. With three strands, the two full strands give 12
                    ' and the last strand has added four more, so (3 - 1) * 6 + 4 = 16.
                    objLine.DimensionPartner(2) = (intNumberOfStrands - 1) * 6 + 4
                Else
                    colEnts.Add(New LineCI)
                    objLine = colEnts(colEnts.Count)
                    objLine.Xs = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset
                    objLine.Ys = OD / 2 - h1
                    objLine.Xe = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset
                    objLine.Ye = MHD / 2
                    objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                    objLine.DimensionPartner(0) = 1
                    ' Only strand 0's right side gets the named "SprocketPlateWidth" dimension
                    ' with partner 4. Its other hints repeat on every strand: Vertical restraint
                    ' and Tangent to the preceding arc.
                    If intStrand = 0 Then
                        objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Horizontal
                        objLine.DimensionPartner(1) = 4
                        objLine.DimensionName(1) = "SprocketPlateWidth"
                    Else
                        objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                        objLine.DimensionPartner(1) = 6
                    End If
                    colEnts.Add(New LineCI)
                    objLine = colEnts(colEnts.Count)
                    objLine.Xs = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset
                    objLine.Ys = MHD / 2
                    ' The relief line runs at y = MHD / 2 back from the strand's right side to x
                    ' offset Me(intSeries) + sngArcOffset. That value equals the next strand's
                    ' sngArcOffset, so the line ends exactly where the next strand's side line
                    ' starts.
                    objLine.Xe = -sngHalfSprocketWidth + Me(intSeries) + sngArcOffset
                    objLine.Ye = MHD / 2
                    objLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    ' Strand 0 names the relief height "SprocketReliefRadius" and length
                    ' "SprocketReliefWidth". Later strands only repeat them through Colinear and
                    ' Equal hints to their counterpart six entities back.
                    If intStrand = 0 Then
                        objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                        objLine.DimensionPartner(0) = 0
                        objLine.DimensionName(0) = "SprocketReliefRadius"
                        objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        objLine.DimensionName(1) = "SprocketReliefWidth"
                    Else
                        objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Colinear
                        objLine.DimensionPartner(0) = 6
                        objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                        objLine.DimensionPartner(1) = 6
                    End If
                End If
            Next                                   'build tooth no. intStrand
            ' The centerline runs along y = 0 from the last strand's right side, using the offset
            ' the loop left behind, back to -sngHalfSprocketWidth. That is the start of strand 0's
            ' face line, so the outline closes into a loop.
            colEnts.Add(New LineCI)   ' build centerline of sprocket in first arc
            objLine = colEnts(colEnts.Count)
            objLine.Xs = -sngHalfSprocketWidth + dblSprocketWidth + sngArcOffset
            objLine.Ys = 0
            objLine.Xe = -sngHalfSprocketWidth
            objLine.Ye = 0
            ' Horizontal plus Fixed on the axis line anchors the whole sketch. Every other entity
            ' in this profile is placed only relative to it through its hints.
            objLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            objLine.Restraint(1) = EntitiesCI.Restraints.Fixed
            '=======================================================================
            ' return the collection of entities
            '=======================================================================
            Return colEnts
        End Get
        Set(ByVal Value As Collection)
            ' only for deserialization
            m_colRevolveEntities = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' The getter returns an empty Collection when intNumberofTeeth exceeds 36. Otherwise it
    ''' mirrors one half of a tooth slot about the y axis: left-hand entities negate each point's X
    ''' and right-hand entities use it as is. When blnForDXF is True the two lines that close the
    ''' profile are left out.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
  Public Property colASME_B92_10M_15M_ToothEntities(ByVal blnForDXF As Boolean) As Collection
        Get
            'returns a collection of entities that represent the TOS for an ASME 40 chain that can be revolved
            Dim colToothEntities As New Collection
            Dim objLine As LineCI
            Dim objArc As ArcByCSECI
            Dim TOS_EndPt As System.Drawing.PointF
            Dim TOS_Ctr_TopArc As System.Drawing.PointF
            Dim TOS_Top_ArcPt As System.Drawing.PointF
            Dim TOS_Ctr_RtArc As System.Drawing.PointF
            Dim TOS_RtArcPt As System.Drawing.PointF
            Dim TOS_Ctr_BtmArc As System.Drawing.PointF
            Dim TOS_BtmArcPt As System.Drawing.PointF
            Dim relief As Single


            ' Callers see Count = 0 rather than an error for more than 36 teeth. The two New
            ' objects in the other branch are replaced by the fetched entities below before they
            ' are used.
            If intNumberofTeeth > 36 Then
                Return colToothEntities
            Else
                objLine = New LineCI
                objArc = New ArcByCSECI
            End If

            ' Every coordinate below comes from the point variables passed to this call, and they
            ' are read only after it returns. The call must therefore stay ahead of the entity
            ' construction.
            Call GetASME_B29_10_15_Points(TOS_EndPt, TOS_Top_ArcPt, TOS_Ctr_TopArc, TOS_RtArcPt, TOS_BtmArcPt, TOS_Ctr_BtmArc, TOS_Ctr_RtArc, relief, blnForDXF)


            ' build the collection on entities

            '=======================================================================
            'first arc
            '=======================================================================
            colToothEntities.Add(New ArcByCSECI)
            ' The left bottom arc runs from -TOS_BtmArcPt to -TOS_RtArcPt about the mirrored
            ' bottom-arc center. Arcs in this profile are Fixed, while the connecting lines carry
            ' no restraint.
            objArc = colToothEntities(colToothEntities.Count)
            objArc.Xs = -TOS_BtmArcPt.X
            objArc.Ys = TOS_BtmArcPt.Y
            objArc.Xe = -TOS_RtArcPt.X
            objArc.Ye = TOS_RtArcPt.Y
            objArc.Xc = -TOS_Ctr_BtmArc.X
            objArc.Yc = TOS_Ctr_BtmArc.Y
            objArc.Direction = -1
            objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            '=======================================================================
            '=======================================================================
            ' first line first flank
            '=======================================================================
            colToothEntities.Add(New LineCI)
            objLine = colToothEntities(colToothEntities.Count)
            objLine.Xs = -TOS_RtArcPt.X
            objLine.Ys = TOS_RtArcPt.Y
            objLine.Xe = -TOS_Top_ArcPt.X
            objLine.Ye = TOS_Top_ArcPt.Y
            '=======================================================================
            '=======================================================================
            ' Second arc of this tooth
            '=======================================================================
            colToothEntities.Add(New ArcByCSECI)
            objArc = colToothEntities(colToothEntities.Count)
            objArc.Xs = -TOS_Top_ArcPt.X
            objArc.Ys = TOS_Top_ArcPt.Y
            objArc.Xe = -TOS_EndPt.X
            objArc.Ye = TOS_EndPt.Y
            objArc.Xc = -TOS_Ctr_TopArc.X
            objArc.Yc = TOS_Ctr_TopArc.Y
            objArc.Direction = 1
            objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            '=======================================================================
            '=======================================================================
            ' Prepare for the first line of second tooth with a tooth tip fillet radius
            '=======================================================================
            colToothEntities.Add(New ArcByCSECI)
            ' The tip arc is centered on the origin and runs from (-EndPt.X, EndPt.Y) to (EndPt.X,
            ' EndPt.Y). Both ends are the same distance from the origin, so they lie on one circle
            ' about it. The arc joins the left half to the right half and has no restraint.
            objArc = colToothEntities(colToothEntities.Count)
            objArc.Xs = -TOS_EndPt.X
            objArc.Ys = TOS_EndPt.Y
            objArc.Xe = TOS_EndPt.X
            objArc.Ye = TOS_EndPt.Y
            objArc.Xc = 0
            objArc.Yc = 0
            objArc.Direction = -1
            '=======================================================================
            '=======================================================================
            ' Construct the Second flank of this tooth arc
            '=======================================================================
            colToothEntities.Add(New ArcByCSECI)
            ' Each right-hand arc swaps start and end relative to its left-hand mirror. Mirroring
            ' reverses the sense of travel and swapping the ends reverses it back, so each pair
            ' can share the same Direction value.
            objArc = colToothEntities(colToothEntities.Count)
            objArc.Xs = TOS_EndPt.X
            objArc.Ys = TOS_EndPt.Y
            objArc.Xe = TOS_Top_ArcPt.X
            objArc.Ye = TOS_Top_ArcPt.Y
            objArc.Xc = TOS_Ctr_TopArc.X
            objArc.Yc = TOS_Ctr_TopArc.Y
            objArc.Direction = 1
            objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            '=======================================================================
            '=======================================================================
            ' second line second flank
            '=======================================================================
            colToothEntities.Add(New LineCI)
            objLine = colToothEntities(colToothEntities.Count)
            objLine.Xs = TOS_Top_ArcPt.X
            objLine.Ys = TOS_Top_ArcPt.Y
            objLine.Xe = TOS_RtArcPt.X
            objLine.Ye = TOS_RtArcPt.Y
            '=======================================================================
            '=======================================================================
            ' second arc, second flank
            '=======================================================================
            colToothEntities.Add(New ArcByCSECI)
            objArc = colToothEntities(colToothEntities.Count)
            objArc.Xs = TOS_RtArcPt.X
            objArc.Ys = TOS_RtArcPt.Y
            objArc.Xe = TOS_BtmArcPt.X
            objArc.Ye = TOS_BtmArcPt.Y
            objArc.Xc = TOS_Ctr_BtmArc.X
            objArc.Yc = TOS_Ctr_BtmArc.Y
            objArc.Direction = -1
            objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            '=======================================================================
            If blnForDXF = False Then
                '=======================================================================
                ' third line given length 
                '=======================================================================
                colToothEntities.Add(New LineCI)
                ' Both closing lines meet at (0, BtmY + BtmX), a point on the y axis as far above
                ' the bottom-arc end as that end is from the axis, so each line slopes at 45
                ' degrees. For example, a bottom point of (2, 5) gives an apex at (0, 7).
                objLine = colToothEntities(colToothEntities.Count)
                objLine.Xs = TOS_BtmArcPt.X
                objLine.Ys = TOS_BtmArcPt.Y
                objLine.Xe = 0
                objLine.Ye = TOS_BtmArcPt.Y + TOS_BtmArcPt.X
                objLine.Restraint(0) = EntitiesCI.Restraints.Fixed
                '=======================================================================
                '=======================================================================
                ' fourth line given length
                '=======================================================================
                colToothEntities.Add(New LineCI)
                objLine = colToothEntities(colToothEntities.Count)
                objLine.Xs = 0
                objLine.Ys = TOS_BtmArcPt.Y + TOS_BtmArcPt.X
                objLine.Xe = -TOS_BtmArcPt.X
                objLine.Ye = TOS_BtmArcPt.Y
                objLine.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If
            Return colToothEntities
        End Get
        Set(ByVal Value As Collection)
            ' only for deserialization
            m_colToothEntities = Value
        End Set
    End Property
#Region " Sprocket 3D Sketch Tooth Construction "
    ''' <summary>
    ''' The getter returns a spline built from myDB(Me), followed by an arc about the origin whose
    ''' ends come from the first two values of that same array. The setter discards its value, so
    ''' assigning this property has no effect.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property colCycloidalTangentialToothEntities() As Collection
        Get
            Dim myDim() As Double
            Dim colEnts As New Collection
            Dim objArc As ArcByCSECI = New ArcByCSECI
            Dim objSpline As SplineCI

            colEnts.Add(New SplineCI)
            objSpline = colEnts(colEnts.Count)
            ' The spline takes the array from myDB(Me) directly. It is marked as real geometry
            ' rather than construction and flagged as 2D.
            objSpline.DB = myDB(Me)
            objSpline.Construction = False
            objSpline.Is2d = True
            colEnts.Add(New ArcByCSECI)
            objArc = colEnts(colEnts.Count)
            ' myDB(Me) is called a second time here. Elements 0 and 1 give the arc start, and the
            ' end is its mirror across the y axis. Both ends are therefore equidistant from the
            ' origin center.
            myDim = myDB(Me)
            objArc.Xs = myDim(0)
            objArc.Ys = myDim(1)
            objArc.Xe = -myDim(0)
            objArc.Ye = myDim(1)
            objArc.Xc = 0
            objArc.Yc = 0
            ' Direction depends only on the sign of the start y. Ys = 3 gives -1, while Ys = 0 or
            ' any negative value gives 1.
            If objArc.Ys > 0 Then
                objArc.Direction = -1
            Else
                objArc.Direction = 1
            End If
            objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
            objArc.DimensionPartner(0) = 0
            Return colEnts

        End Get
        Set(ByVal Value As Collection)

        End Set
    End Property
#End Region
#Region " Bevel Gear BMP for AutoCAD 3D Sketch "
    ''' <summary>
    ''' The getter builds an ANSI-style tooth slot from an arc, a line, an arc and a seat arc, then
    ''' mirrors them across the x axis. Every x is shifted right by dbl41Adder. blnForDXF chooses
    ''' both the start radius ODAdder and the closing entity. Each entity is made Fixed only while
    ''' chkSprocketConstrainSketch is checked, so the form's checkbox state at read time changes the
    ''' result.
    ''' </summary>
    Public Property colANSIToothEntities(ByVal blnForDXF As Boolean) As Collection
        Get
            Dim DEL2, H, GA, GB, S As Single
            Dim Xs As Single
            Dim Ys As Single
            Dim ODAdder As Double
            Dim objLine As New LineCI
            Dim colEnts As New Collection
            Dim objArc As New ArcByCSECI
            ' The 3D sketch starts 0.02 * Inch beyond OD / 2. The DXF case pulls the start in by
            ' dbl41Adder, which the x coordinates below add back.
            If blnForDXF = False Then
                ODAdder = OD / 2 + 0.02 * Inch
            Else
                ODAdder = OD / 2 - dbl41Adder
            End If

            '=======================================================================
            ' Generate 8 line enteties per tooth then revolve them in element 1(0)
            '=======================================================================


            DEL2 = System.Math.Sqrt((System.Math.Pow(W, 2)) + (System.Math.Pow(dblPitchDiameter / 2 - V, 2)))    'THIS IS WHERE RU intersects flank, IS NOT TOOTH CENTERLINE'
            ' GA comes from Formulas.ObliqueTriangleSolveA using F, ODAdder and DEL2. GB is the
            ' polar angle of the first arc's center, and because Asin returns radians, H = GB - GA
            ' is fed to Sin and Cos without inRad.
            GA = Formulas.ObliqueTriangleSolveA(F, ODAdder, DEL2)
            GB = System.Math.Asin(W / DEL2)
            H = GB - GA
            S = 1

            ' (Xs, Ys) = ODAdder * (cos H, sin H) lies on a circle of radius ODAdder about the
            ' origin. It starts the first arc, and after mirroring it also ends the last one.
            Ys = System.Math.Sin(H) * ODAdder
            Xs = System.Math.Cos(H) * ODAdder

            '=======================================================================
            ' tooth arc construction
            '=======================================================================
            ' brings us to around where P points on drawing are
            colEnts.Add(New ArcByCSECI)
            objArc = colEnts(colEnts.Count)
            objArc.Xs = Xs + dbl41Adder
            objArc.Ys = Ys
            ' inRad is pi / 180, so a and b are in degrees.
            objArc.Xe = dblPitchDiameter / 2 - V + F * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objArc.Ye = W - F * System.Math.Cos((a - b) * inRad)
            objArc.Xc = dblPitchDiameter / 2 - V + dbl41Adder
            objArc.Yc = W
            objArc.Direction = -1
            If chkSprocketConstrainSketch.Checked Then
                objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If
            colEnts.Add(New LineCI)
            objLine = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objLine.Xs = dblPitchDiameter / 2 - V + F * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objLine.Ys = W - F * System.Math.Cos((a - b) * inRad)
            ' The line ends at the next arc's center (dblPitchDiameter / 2 + T + dbl41Adder, -M)
            ' plus E * (-sin(a - b), cos(a - b)). That puts the next arc's start at distance E
            ' from its own center.
            objLine.Xe = dblPitchDiameter / 2 + T - E * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objLine.Ye = E * System.Math.Cos((a - b) * inRad) - M
            If chkSprocketConstrainSketch.Checked Then
                objLine.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If
            colEnts.Add(New ArcByCSECI)
            objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objArc.Xs = dblPitchDiameter / 2 + T - E * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objArc.Ys = E * System.Math.Cos((a - b) * inRad) - M
            ' The end point is (dblPitchDiameter / 2 + dbl41Adder, 0) plus dblSeatRadius * (-sin
            ' a, cos a). This places it on the seat arc that follows, which is centered at that
            ' point on the x axis.
            objArc.Xe = dblPitchDiameter / 2 - dblSeatRadius * System.Math.Sin(a * inRad) + dbl41Adder
            objArc.Ye = dblSeatRadius * System.Math.Cos(a * inRad)
            objArc.Xc = dblPitchDiameter / 2 + T + dbl41Adder
            objArc.Yc = -M
            objArc.Direction = 1
            If chkSprocketConstrainSketch.Checked Then
                objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If

            ' added on 06/22/2013 to fix bad profiles for the 20L tooth gear/pinion(the larger gear pair (45/20)
            ' of the #32 gear set. (third ansi circular arc in profile
            colEnts.Add(New ArcByCSECI)
            objArc = colEnts(colEnts.Count)
            objArc.Xs = dblPitchDiameter / 2 - dblSeatRadius * System.Math.Sin(a * inRad) + dbl41Adder
            objArc.Ys = dblSeatRadius * System.Math.Cos(a * inRad)
            objArc.Xe = dblPitchDiameter / 2 - dblSeatRadius * System.Math.Sin(a * inRad) + dbl41Adder
            objArc.Ye = -(dblSeatRadius * System.Math.Cos(a * inRad))
            objArc.Xc = dblPitchDiameter / 2 + dbl41Adder
            objArc.Yc = 0
            objArc.Direction = 1
            If chkSprocketConstrainSketch.Checked Then
                objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If

            ' The lower half repeats the upper entities in reverse order with every y negated. For
            ' example, center (.., M) mirrors (.., -M) and center (.., -W) mirrors (.., W), so
            ' each start matches the previous end.
            colEnts.Add(New ArcByCSECI)
            objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objArc.Xs = dblPitchDiameter / 2 - dblSeatRadius * System.Math.Sin(a * inRad) + dbl41Adder
            objArc.Ys = -(dblSeatRadius * System.Math.Cos(a * inRad))
            objArc.Xe = dblPitchDiameter / 2 + T - E * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objArc.Ye = -(E * System.Math.Cos((a - b) * inRad) - M)
            objArc.Xc = dblPitchDiameter / 2 + T + dbl41Adder
            objArc.Yc = M
            objArc.Direction = 1
            If chkSprocketConstrainSketch.Checked Then
                objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If

            colEnts.Add(New LineCI)
            objLine = colEnts(colEnts.Count)        ' was in a "1" one-based index

            objLine.Xs = dblPitchDiameter / 2 + T - E * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objLine.Ys = -E * System.Math.Cos((a - b) * inRad) + M
            objLine.Xe = dblPitchDiameter / 2 - V + F * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objLine.Ye = -W + F * System.Math.Cos((a - b) * inRad)
            If chkSprocketConstrainSketch.Checked Then
                objLine.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If

            colEnts.Add(New ArcByCSECI)
            objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objArc.Xe = Xs + dbl41Adder
            objArc.Ye = -Ys
            objArc.Xs = dblPitchDiameter / 2 - V + F * System.Math.Sin((a - b) * inRad) + dbl41Adder
            objArc.Ys = -W + F * System.Math.Cos((a - b) * inRad)
            objArc.Xc = dblPitchDiameter / 2 - V + dbl41Adder
            objArc.Yc = -W
            objArc.Direction = -1
            If chkSprocketConstrainSketch.Checked Then
                objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If

            ' For the 3D sketch, the closing arc joins (Xs + dbl41Adder, -Ys) to (Xs + dbl41Adder,
            ' Ys). Its center (dblRollerDiameter, 0) is on the x axis, and mirror-image ends are
            ' equidistant from any point on that axis, so both ends lie on the arc's circle.
            If blnForDXF = False Then   ' for the op_sketch 3D constructions
                colEnts.Add(New ArcByCSECI)
                objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
                objArc.Xs = Xs + dbl41Adder
                objArc.Ys = -Ys
                objArc.Xe = Xs + dbl41Adder
                objArc.Ye = Ys
                objArc.Xc = dblRollerDiameter
                objArc.Yc = 0
                objArc.Direction = 1
                If chkSprocketConstrainSketch.Checked Then
                    objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
                End If
            Else  ' for the DXF file of tooth slot only
                ' Take care of special cases where rotation changes the toothtip coordinate above the x-axis
                ' Rotate back to proper location if necessary
                ' Compute whether we have to offset out point above the flank to make the center of the arc to fall on the pitch point,
                ' effectively keeping the height of the sprocket correct.
                Dim dblApproximatePitchDiaAngleFromCenter As Double
                Dim sngAngleToYBaseOfPoint As Single
                Dim dblBisectorEquipToothWidthAngle As Double

                ' Half the angular pitch in degrees; 20 teeth give 180 / 20 = 9.
                dblBisectorEquipToothWidthAngle = 180.0# / intNumberofTeeth

                ' From here on Xs already includes dbl41Adder, so the rotation and the closing arc
                ' use the shifted point rather than adding the shift at each use.
                Xs = Xs + dbl41Adder


                ' Both of the lines below will be fairly accurate because actual tooth profile will lie within
                ' these sides, and the chordal distance of these lines will lie closer to the pitch diameter
                dblApproximatePitchDiaAngleFromCenter = Formulas.GetLineAngle(0, 0, Xs, Ys)
                ' This is twice the gap between the half-pitch angle and the start point's angle
                ' from the origin. A half-pitch of 9 and a point angle of 7 give (9 - 7) * 2 = 4.
                sngAngleToYBaseOfPoint = ((dblBisectorEquipToothWidthAngle - dblApproximatePitchDiaAngleFromCenter) * 2)

                Dim dblRotY, dblRotX As Double
                dblRotY = Ys
                dblRotX = Xs

                ' A copy of the point is rotated about the origin by minus that amount and read
                ' back from dblRotX and dblRotY, leaving Xs and Ys unchanged. Rotation about the
                ' origin keeps the distance, so both ends of the arc below lie on one circle
                ' centered at the origin.
                DrawRoutines.RotatePointDBL(dblRotX, dblRotY, 0, 0, -1 * sngAngleToYBaseOfPoint)
                colEnts.Add(New ArcByCSECI)
                objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
                objArc.Xs = dblRotX
                ' The arc starts at the rotated point reflected below the x axis and ends at (Xs,
                ' -Ys), the same point where the previous profile arc ends.
                objArc.Ys = -dblRotY
                objArc.Xe = Xs
                objArc.Ye = -Ys
                objArc.Xc = 0
                objArc.Yc = 0
                objArc.Direction = 1
                If chkSprocketConstrainSketch.Checked Then
                    objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
                End If

            End If
            Return colEnts
        End Get
        Set(ByVal Value As Collection)
            m_colToothEntities = Value   ' only for deserialization
        End Set
    End Property

#End Region
#Region " BMP for AutoCAD 3D Sketch "
    ''' <summary>
    ''' The getter computes seven reference points in gaRadAtPoints, one row per point with column 0
    ''' for x and column 1 for y, measured from the sprocket's pitch center. It draws the upper half
    ''' of a tooth slot with named dimensions, then its mirror below the x axis. Only the non-DXF
    ''' result adds two cap lines that close the outline.
    ''' </summary>
    Public Property colASMESilentChainToothEntities(ByVal blnForDXF As Boolean) As Collection
        Get
            Dim RiX As Double
            Dim RiY As Double
            Dim gaRadAtPoints(6, 1) As Double
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim colEnts As New Collection
            ' GetRtXY_SC gives RiX and RiY, which become point 0, the center of the tooth tip arc.
            ' Every other point except those built only from dblBW, MHD, dblThk and dblRb depends
            ' on them.
            Call GetRtXY_SC(Me, RiX, RiY)
            ' gaRad is half the angular pitch in radians. For example, 20 teeth give PI / 20,
            ' about 0.157, which is 9 degrees.
            Dim gaRad As Double = Math.PI / intNumberofTeeth
            ' x,y coordinates of points relative to pitch center of sprocket
            gaRadAtPoints(0, 0) = RiX
            gaRadAtPoints(0, 1) = RiY
            ' Points 1 and 2 both lie dblRt from point 0, so they bound an arc of radius dblRt.
            ' Point 1 sits at angle gaRad from the +x direction, and point 2 sits at
            ' dblSC_SideAngle_Rad from the -y direction.
            gaRadAtPoints(1, 0) = RiX + dblRt * Math.Cos(gaRad)
            gaRadAtPoints(1, 1) = RiY + dblRt * Math.Sin(gaRad)
            gaRadAtPoints(2, 0) = RiX + dblRt * Math.Sin(dblSC_SideAngle_Rad)
            gaRadAtPoints(2, 1) = RiY - Math.Cos(dblSC_SideAngle_Rad) * dblRt
            ' This is dblRb times the tangent of half of (PI / 2 - dblSC_SideAngle_Rad), the
            ' tangent length of a fillet of radius dblRb between two lines whose directions differ
            ' by that angle. A side angle of 0 gives dblRb * tan(PI / 4) = dblRb.
            Dim sidewardSlant As Double = Math.Tan((Math.PI / 2 - dblSC_SideAngle_Rad) / 2) * dblRb
            ' The corner sits at (MHD / 2 - dblThk, dblBW / 2). Point 5 is sidewardSlant below it,
            ' and point 3, the fillet center, is dblRb to the right of point 5, so the fillet
            ' meets the vertical line through point 5 tangentially.
            gaRadAtPoints(3, 1) = dblBW / 2 - sidewardSlant
            gaRadAtPoints(3, 0) = MHD / 2 - dblThk + dblRb
            ' Point 4 is the other tangent point, sidewardSlant from the same corner along the
            ' direction (cos, sin) of dblSC_SideAngle_Rad.
            gaRadAtPoints(4, 0) = MHD / 2 - dblThk + Math.Cos(dblSC_SideAngle_Rad) * sidewardSlant
            gaRadAtPoints(4, 1) = dblBW / 2 + Math.Sin(dblSC_SideAngle_Rad) * sidewardSlant
            gaRadAtPoints(5, 1) = dblBW / 2 - sidewardSlant
            gaRadAtPoints(5, 0) = MHD / 2 - dblThk

            gaRadAtPoints(6, 0) = gaRadAtPoints(1, 0)
            gaRadAtPoints(6, 1) = -gaRadAtPoints(1, 1)
            ' construct 6 radian angle radially offset by 180 degrees of tooth pitch
            DrawRoutines.RotatePointDBL(gaRadAtPoints(6, 0), gaRadAtPoints(6, 1), 0, 0, -(2 * Math.PI / intNumberofTeeth) / inRad)
            '=======================================================================
            ' rotate 2 points created above into the 6 radian position 180 degrees
            ' different from the angle of the first two points
            '=======================================================================

            '=======================================================================
            ' tooth tip radius generation
            '=======================================================================
            colEnts.Add(New ArcByCSECI)
            ' The tip arc runs from point 1 to point 2 about point 0 with radius dblRt, and its
            ' diameter dimension is named "SCToothR1".
            objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objArc.Xs = gaRadAtPoints(1, 0)
            objArc.Ys = gaRadAtPoints(1, 1)
            objArc.Xe = gaRadAtPoints(2, 0)
            objArc.Ye = gaRadAtPoints(2, 1)
            objArc.Xc = gaRadAtPoints(0, 0)
            objArc.Yc = gaRadAtPoints(0, 1)
            objArc.Direction = -1
            objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
            objArc.DimensionName(0) = "SCToothR1"
            objArc.DimX(0) = objArc.Ye / 2
            objArc.DimY(0) = objArc.Xe * 2
            '=======================================================================
            ' RADIAL line from toothtip radius  to tooth root fillet radius area
            '=======================================================================
            colEnts.Add(New LineCI)
            ' The flank line goes from the end of the tip arc (point 2) to the fillet's tangent
            ' point (point 4). Its horizontal and vertical extents are exposed as "SCToothX1" and
            ' "SCToothY1", with labels placed from the line's own coordinates.
            objLine = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objLine.Xs = gaRadAtPoints(2, 0)
            objLine.Ys = gaRadAtPoints(2, 1)
            objLine.Xe = gaRadAtPoints(4, 0)
            objLine.Ye = gaRadAtPoints(4, 1)
            objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            objLine.DimensionName(0) = "SCToothX1"
            objLine.DimX(0) = objLine.Ye * 2
            objLine.DimY(0) = (objLine.Xe + objLine.Xs) / 2
            objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            objLine.DimensionName(1) = "SCToothY1"
            objLine.DimX(1) = (objLine.Ys + objLine.Ye) / 2
            objLine.DimY(1) = objLine.Xs * 4
            '=======================================================================
            ' line from toothtip radius  to tooth root fillet radius area
            '=======================================================================
            objLine.DimensionOrient(2) = EntitiesCI.DimensionOrient.Tangent
            objLine.DimensionPartner(2) = 1
            '=======================================================================
            ' ARC around 3rd point tooth root fillet radius
            '=======================================================================

            colEnts.Add(New ArcByCSECI)
            ' The root fillet runs from point 4 to point 5 about point 3. It is tangent to the
            ' flank line just added.
            objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objArc.Xs = gaRadAtPoints(4, 0)
            objArc.Ys = gaRadAtPoints(4, 1)
            objArc.Xe = gaRadAtPoints(5, 0)
            objArc.Ye = gaRadAtPoints(5, 1)
            objArc.Xc = gaRadAtPoints(3, 0)
            objArc.Yc = gaRadAtPoints(3, 1)
            objArc.Direction = 1
            objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
            objArc.DimensionName(0) = "SCToothR2"
            objArc.DimX(0) = objLine.Ye / 2
            objArc.DimY(0) = objLine.Xe * 2
            objArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
            objArc.DimensionPartner(1) = 1
            '=======================================================================
            ' VERTICAL Lead-in to tooth root fillet radius area on outside
            '=======================================================================
            colEnts.Add(New LineCI)
            ' The vertical line at point 5's x runs from y5 to -y5 across the x axis, joining the
            ' upper fillet to its mirror. Its position is named "SCToothRootX" and its length
            ' "SCToothRootY".
            objLine = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objLine.Xs = gaRadAtPoints(5, 0)
            objLine.Ys = gaRadAtPoints(5, 1)
            objLine.Xe = gaRadAtPoints(5, 0)
            objLine.Ye = -gaRadAtPoints(5, 1)
            objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            objLine.DimensionName(0) = "SCToothRootX"
            objLine.DimX(0) = objLine.Ye / 2
            objLine.DimY(0) = objLine.Xe * 2
            objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Vertical
            objLine.DimensionName(1) = "SCToothRootY"
            objLine.DimX(1) = objLine.Ye / 1.2
            objLine.DimY(1) = objLine.Xe * 1.2
            objLine.DimensionPartner(1) = 0
            objLine.DimensionOrient(2) = EntitiesCI.DimensionOrient.Tangent
            objLine.DimensionPartner(2) = 1
            objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            '=======================================================================
            ' VERTICAL Lead-in to tooth root fillet radius area on bottom
            '=======================================================================
            '=======================================================================
            ' ARC around 3rd point tooth root fillet radius
            '=======================================================================
            colEnts.Add(New ArcByCSECI)
            ' The lower half repeats the upper entities in reverse order with y negated: fillet
            ' from point 5' to 4', flank from 4' to 2', then tip arc from 2' to 1'. Each starts
            ' where the previous one ends.
            objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objArc.Xs = gaRadAtPoints(5, 0)
            objArc.Ys = -gaRadAtPoints(5, 1)
            objArc.Xe = gaRadAtPoints(4, 0)
            objArc.Ye = -gaRadAtPoints(4, 1)
            objArc.Xc = gaRadAtPoints(3, 0)
            objArc.Yc = -gaRadAtPoints(3, 1)
            objArc.Direction = 1
            ' The mirrored fillet is tied to the upper one by an Equal hint instead of a second
            ' named diameter, so "SCToothR2" alone drives both fillets.
            objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
            objArc.DimensionPartner(0) = 2
            objArc.DimX(0) = objLine.Ye / 2
            objArc.DimY(0) = objLine.Xe * 2
            objArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
            objArc.DimensionPartner(1) = 1
            '=======================================================================
            ' line from toothtip radius  to tooth root fillet radius area
            '=======================================================================
            colEnts.Add(New LineCI)
            objLine = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objLine.Xs = gaRadAtPoints(4, 0)
            objLine.Ys = -gaRadAtPoints(4, 1)
            objLine.Xe = gaRadAtPoints(2, 0)
            objLine.Ye = -gaRadAtPoints(2, 1)
            ' The lower flank gets its own named extents, "SCToothX2" and "SCToothY2", rather than
            ' an Equal hint to the upper flank.
            objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            objLine.DimensionName(0) = "SCToothX2"
            objLine.DimX(0) = objLine.Ye * 2
            objLine.DimY(0) = (objLine.Xe + objLine.Xs) / 2
            objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            objLine.DimensionName(1) = "SCToothY2"
            objLine.DimX(1) = (objLine.Ys + objLine.Ye) / 2
            objLine.DimY(1) = objLine.Xs * 4
            '=======================================================================
            ' line from toothtip radius  to tooth root fillet radius area
            '=======================================================================
            objLine.DimensionOrient(2) = EntitiesCI.DimensionOrient.Tangent
            objLine.DimensionPartner(2) = 1
            '=======================================================================
            ' ARC around 1rd point tooth root fillet radius
            '=======================================================================
            colEnts.Add(New ArcByCSECI)
            objArc = colEnts(colEnts.Count)        ' was in a "1" one-based index
            objArc.Xs = gaRadAtPoints(2, 0)
            objArc.Ys = -gaRadAtPoints(2, 1)
            objArc.Xe = gaRadAtPoints(1, 0)
            objArc.Ye = -gaRadAtPoints(1, 1)
            objArc.Xc = gaRadAtPoints(0, 0)
            objArc.Yc = -gaRadAtPoints(0, 1)
            objArc.Direction = -1
            ' The mirrored tip arc carries an Equal hint with partner 6 and a Tangent hint to the
            ' flank before it.
            objArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
            objArc.DimensionPartner(0) = 6
            objArc.DimX(0) = objLine.Ye / 2
            objArc.DimY(0) = objLine.Xe * 2
            objArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
            objArc.DimensionPartner(1) = 1
            ' The 3D sketch gets two cap lines from (x1, -y1) to (x1 + 0.1 * Inch, 0) and back to
            ' (x1, y1), closing the outline beyond point 1 into a loop. With blnForDXF the slot
            ' stays open at point 1. For example, if point 1 is at (3, 0.5) and Inch is 1, the
            ' apex is at (3.1, 0).
            If blnForDXF = False Then
                '=======================================================================
                ' line from toothtip radius  to tooth root fillet radius area
                '=======================================================================
                colEnts.Add(New LineCI)
                objLine = colEnts(colEnts.Count)        ' was in a "1" one-based index
                objLine.Xs = gaRadAtPoints(1, 0)
                objLine.Ys = -gaRadAtPoints(1, 1)
                objLine.Ye = 0
                objLine.Xe = gaRadAtPoints(1, 0) + 0.1 * Inch
                objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                objLine.DimensionName(0) = "SCToothCapX1"
                objLine.DimX(0) = objLine.Ye * 2
                objLine.DimY(0) = (objLine.Xe + objLine.Xs) / 2
                objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                objLine.DimensionName(1) = "SCToothCapY1"
                objLine.DimX(1) = (objLine.Ys + objLine.Ye) / 2
                objLine.DimY(1) = objLine.Xs * 4

                ' The second cap line starts at the first one's apex on the x axis and ends at
                ' point 1, where the tip arc began. This makes the last entity meet the first.
                colEnts.Add(New LineCI)
                objLine = colEnts(colEnts.Count)        ' was in a "1" one-based index
                objLine.Ys = 0
                objLine.Xs = gaRadAtPoints(1, 0) + 0.1 * Inch
                objLine.Xe = gaRadAtPoints(1, 0)
                objLine.Ye = gaRadAtPoints(1, 1)
                objLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                objLine.DimensionName(0) = "SCToothCapX2"
                objLine.DimX(0) = objLine.Ye * 2
                objLine.DimY(0) = (objLine.Xe + objLine.Xs) / 2
                objLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                objLine.DimensionName(1) = "SCToothCapY2"
                objLine.DimX(1) = (objLine.Ys + objLine.Ye) / 2
                objLine.DimY(1) = objLine.Xs * 4
            Else
            End If

            ' The result has nine entities for the 3D sketch and seven for DXF, always in the same
            ' order, so partner offsets count consistently from the end.
            Return colEnts
        End Get
        Set(ByVal Value As Collection)
            m_colToothEntities = Value
        End Set
    End Property
#End Region
End Class
