' Builds the CAD feature description for an external spline part, or for a ring gage that checks
' one, as a PartFeaturesALL object and its sketch entity collections. PartCAD reads
' Spline_Gages_EXT and, when no gage is selected, revolves the rectangle from colRevolveEntities
' into a blank, cuts one tooth space from colToothEntities through the full face width, patterns
' it around the axis and adds the construction circles from colAuxiliarySketch. When a gage is
' selected it hands off to PartCADGoNoGo, which sizes the gage width from the tables in
' GetGageDimensionsEXT_CS8_61 and GetGageDimensionsEXT_ANSI_B92_2_mm and extrudes the tooth sketch
' as a boss. Every entity property builds a new Collection from the current diameters on each
' read, so the sketches follow the latest values.
Imports System.ComponentModel

Partial Public Class SplineExternal : Inherits SplineInherit

#Region " Public Enumerations "


    Enum ManufacturingMethod
        Broaching
        Hobbing
        Shaping
        Cold_Rolling

    End Enum

    ''' <summary>
    ''' The H_ members carry 4 to 7, and n_a is set to 1000, outside that range.
    ''' </summary>
    Enum enmSplineFitClass As Integer
        H_h = 7
        H_f = 6
        H_e = 5
        H_d = 4
        n_a = 1000
    End Enum

    ''' <summary>
    ''' Holds the same values as enmSplineFitClass but has no n_a member.
    ''' </summary>
    Enum enmSplineFitClassJIS As Integer
        H_h = 7
        H_f = 6
        H_e = 5
        H_d = 4
    End Enum

    ''' <summary>
    ''' Positions are numbered 0 to 17 in declaration order, and No_Class comes after the last one
    ''' as 18.
    ''' </summary>
    Enum enmTolerance_Position As Integer
        a = 0
        b = 1
        c = 2
        d = 3
        e = 4
        f = 5
        g = 6
        h = 7
        j = 8
        k = 9
        m = 10
        n = 11
        p = 12
        r = 13
        s = 14
        t = 15
        u = 16
        v = 17
        No_Class = 18
    End Enum

    ''' <summary>
    ''' Each class member's integer value equals its class number, and No_Class is 0.
    ''' </summary>
    Enum enumTolerance_Class As Integer
        No_Class = 0
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum
    ''' <summary>
    ''' No_Class is 1 here rather than 0 as in the other class enums, so an integer conversion
    ''' between this enum and enumTolerance_Class does not carry No_Class across.
    ''' </summary>
    Enum enumTolerance_ClassJIS As Integer
        'No Class
        No_Class = 1
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum
    Enum enumTolerance_Class_ISO As Integer
        No_Class = 0
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum
#End Region
#Region "ISO 4156 Enumerations"



    ''' <summary>
    ''' The d, e, f and h members use the same integers (4 to 7) as the matching H_ members of
    ''' enmSplineFitClass, so integer values can be shared between the two.
    ''' </summary>
    Enum enumDeviationISO4156 As Integer
        No_Class = 0
        d = 4
        e = 5
        f = 6
        h = 7
        js = 8
        k = 9
    End Enum


#End Region

#Region "Creating Paths"

    ''' <summary>
    ''' Gives a closed rectangle from -FaceWidth/2 to +FaceWidth/2 along the axis and from the axis
    ''' up to the form radius. For example, a face width of 1 and a form diameter of 0.8 give
    ''' corners (-0.5,0), (0.5,0), (0.5,0.4) and (-0.5,0.4).
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colTIFCutRevolveEntities() As Collection
        Get
            Dim myLine As New LineCI
            Dim colEntities As New Collection
            Dim dblFormRadius As Double = dblFormDiameter / 2
            Dim dblRight As Double = dblFaceWidth / 2
            Dim dblLeft As Double = -dblFaceWidth / 2

            ' The edge on the axis is both horizontal and fixed, which anchors the rest of the
            ' loop.
            colEntities.Add(New LineCI)
            ' Collection is 1-based, so indexing by Count fetches the LineCI that was just added,
            ' and the fields below are set on that stored object.
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = dblLeft
            myLine.Ys = 0
            myLine.Xe = dblRight
            myLine.Ye = 0
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            myLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            colEntities.Add(New LineCI)
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = dblRight
            myLine.Ys = 0
            myLine.Xe = dblRight
            myLine.Ye = dblFormRadius
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            ' The default indexed property sets the dimension orientation for slot 0. DimX and
            ' DimY place its text at half of the end coordinates.
            myLine(0) = EntitiesCI.DimensionOrient.Horizontal
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "BoreSide1"
            myLine.DimX(0) = myLine.Xe * 0.5
            myLine.DimY(0) = myLine.Ye * 0.5
            myLine(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            myLine.DimensionName(1) = "BoreSide3"
            myLine.DimX(1) = myLine.Xe * 2
            myLine.DimY(1) = myLine.Ye * 0.5

            ' Each line starts where the previous one ends, so the four edges form one closed
            ' profile that can be revolved.
            colEntities.Add(New LineCI)
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = dblRight
            myLine.Ys = dblFormRadius
            myLine.Xe = dblLeft
            myLine.Ye = dblFormRadius
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

            colEntities.Add(New LineCI)
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = dblLeft
            myLine.Ys = dblFormRadius
            myLine.Xe = dblLeft
            myLine.Ye = 0
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLine(0) = EntitiesCI.DimensionOrient.Horizontal
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "BoreSide2"
            myLine.DimX(0) = myLine.Xs * 0.5
            myLine.DimY(0) = myLine.Ys * 0.5

            Return colEntities
        End Get
    End Property

    ''' <summary>
    ''' Builds the revolve profile for the spline blank. It is a rectangle from -dblMidPlane to
    ''' +dblMidPlane along the axis and from the axis to the major radius, traced up, across, down
    ''' and back along the axis.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colRevolveEntities() As Collection
        Get
            Dim i As Short
            ' The half width comes from dblMidPlane, not from dblFaceWidth as in
            ' colTIFCutRevolveEntities.
            Dim dblHalfWidth As Double = dblMidPlane
            Dim dblOutsideRadius As Double = dblMajorDiameter / 2
            Dim dblAxis As Double = 0
            Dim myLine As LineCI
            Dim colEntities As Collection

            If Not m_colRevolveEntities Is Nothing Then
                For i = 0 To CShort(m_colRevolveEntities.Count)
                    m_colRevolveEntities.Remove(0)
                Next
            End If

            myLine = New LineCI
            colEntities = New Collection

            ' With dblMidPlane 0.5 and a major diameter of 2, the corners are (-0.5,0), (-0.5,1),
            ' (0.5,1) and (0.5,0). The Side1 dimension text is placed at twice its end point, (-1,
            ' 2).
            colEntities.Add(New LineCI)
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = -dblHalfWidth
            myLine.Ys = dblAxis
            myLine.Xe = -dblHalfWidth
            myLine.Ye = dblOutsideRadius
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLine(0) = EntitiesCI.DimensionOrient.Horizontal
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "Side1"
            myLine.DimX(0) = myLine.Xe * 2
            myLine.DimY(0) = myLine.Ye * 2

            ' The top edge lies on the outside radius, and its vertical dimension "OutsideRadius"
            ' is what drives the major diameter of the revolved blank.
            colEntities.Add(New LineCI)
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = -dblHalfWidth
            myLine.Ys = dblOutsideRadius
            myLine.Xe = dblHalfWidth
            myLine.Ye = dblOutsideRadius
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            myLine(0) = EntitiesCI.DimensionOrient.Vertical
            myLine.DimensionPartner(0) = 0
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "OutsideRadius"
            myLine.DimX(0) = myLine.Xs * 2
            myLine.DimY(0) = 0

            colEntities.Add(New LineCI)
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = dblHalfWidth
            myLine.Ys = dblOutsideRadius
            myLine.Xe = dblHalfWidth
            myLine.Ye = dblAxis
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLine(0) = EntitiesCI.DimensionOrient.Horizontal
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "Side2"
            myLine.DimX(0) = myLine.Xs * 2
            myLine.DimY(0) = myLine.Ys * 2

            ' The closing edge runs along the axis and is fixed, so the blank is anchored at the
            ' revolve axis.
            colEntities.Add(New LineCI)
            myLine = CType(colEntities(colEntities.Count), LineCI)
            myLine.Xs = dblHalfWidth
            myLine.Ys = dblAxis
            myLine.Xe = -dblHalfWidth
            myLine.Ye = dblAxis
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            myLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            ' The returned collection is newly built and is not stored back in
            ' m_colRevolveEntities.
            Return colEntities
        End Get
    End Property

    ''' <summary>
    ''' For SAE the getter returns Nothing, so the auxiliary sketch has no entities. For other
    ''' standards it builds two concentric construction circles at the origin, for the pitch and
    ''' form diameters. The getter rebuilds this on every read and does not read the value that the
    ''' setter stores in m_colAuxiliarySketch.
    ''' </summary>
    <Browsable(False)> _
    Public Property colAuxiliarySketch() As Collection
        Get
            If Standard = SplineInherit.InternationalStandard.SAE Then
                Return Nothing
            Else
                Dim colEntities As New Collection
                Dim myCircle As New CircleCI

                colEntities.Add(New CircleCI)
                myCircle = CType(colEntities(colEntities.Count), CircleCI)
                myCircle.Xc = 0
                myCircle.Yc = 0
                myCircle.Zc = 0
                myCircle.Diameter = dblPitchDiameter
                myCircle.DimensionName(0) = "PitchDiameter"
                myCircle(0) = EntitiesCI.DimensionOrient.Diameter
                myCircle.DimX(0) = dblPitchDiameter
                myCircle.DimY(0) = dblPitchDiameter
                ' Construction circles serve only as references and are not part of any profile.
                myCircle.Construction = True
                myCircle(1) = EntitiesCI.DimensionOrient.Concentric
                myCircle.DimensionPartner(1) = 0

                colEntities.Add(New CircleCI)
                myCircle = CType(colEntities(colEntities.Count), CircleCI)
                myCircle.Xc = 0
                myCircle.Yc = 0
                myCircle.Zc = 0
                myCircle.Diameter = dblFormDiameter
                myCircle.DimensionName(0) = "FormDiameter"
                myCircle(0) = EntitiesCI.DimensionOrient.Diameter
                myCircle.DimX(0) = dblPitchDiameter
                myCircle.DimY(0) = dblPitchDiameter * 0.5
                myCircle.Construction = True
                myCircle(1) = EntitiesCI.DimensionOrient.Concentric
                myCircle.DimensionPartner(1) = 0

                Return colEntities
            End If
        End Get
        Set(value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the single tooth-space profile that is extruded and patterned. SAE splines get a
    ''' straight-sided space of two arcs and two lines, and other standards get an involute spline
    ''' curve closed by an arc.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colToothEntities() As Collection
        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim dblOuterRadius As Double = dblMajorDiameter / 2 + 0.02 * Inch
            Dim colEntities As New Collection
            Dim mySpline As SplineCI

            If Standard = SplineInherit.InternationalStandard.SAE Then
                ' The half tooth thickness sets the Y of the upper flank line, which runs parallel
                ' to the X axis.
                Dim dblHalfTooth As Double = dblMaxActualToothThickness / 2
                Dim dblMinorRadius As Double = dblMinorDiameter / 2
                ' For SAE the outer radius is replaced by the nominal diameter / 2 plus 0.02, and
                ' this value is not multiplied by Inch.
                dblOuterRadius = dblDiameterNominalSAE / 2 + 0.02
                ' This is the X where the line y = halfTooth meets the minor circle. For example,
                ' a minor diameter of 1.0 and a maximum tooth thickness of 0.2 give sqrt(0.25 -
                ' 0.01) = 0.4899. If the half tooth is larger than the minor radius, the root is
                ' negative and the result is NaN.
                Dim dblX1 As Double = Math.Sqrt(dblMinorRadius ^ 2 - dblHalfTooth ^ 2)
                Dim dblX2, dblX3, dblY2, dblY3 As Double
                ' This is 2π/N radians converted to degrees, so it equals 360/N. Ten teeth give 36
                ' degrees.
                Dim sngAngle As Single = CSng(Math.PI / intNumberOfTeeth * 2 / (Math.PI / 180))

                dblX2 = dblX1
                dblY2 = dblHalfTooth
                ' The two corner points are passed to RotatePointSNG about the origin by sngAngle.
                ' The entities below use the negated Y of each result, which mirrors the points
                ' below the X axis.
                DrawRoutines.RotatePointSNG(dblX2, dblY2, 0, 0, sngAngle)

                dblX3 = dblOuterRadius
                dblY3 = dblHalfTooth
                DrawRoutines.RotatePointSNG(dblX3, dblY3, 0, 0, sngAngle)

                ' The loop goes minor arc, lower line, outer arc, then upper line. Each end point
                ' equals the next start point, which closes the profile.
                colEntities.Add(New ArcByCSECI)
                myArc = CType(colEntities(colEntities.Count), ArcByCSECI)
                myArc.Xs = dblX1
                myArc.Ys = dblHalfTooth
                myArc.Xe = dblX2
                myArc.Ye = -dblY2
                myArc.Xc = 0
                myArc.Yc = 0
                myArc.Direction = 1
                myArc(0) = EntitiesCI.DimensionOrient.Diameter
                myArc.DimX(0) = dblX1 * 0.5
                myArc.DimY(0) = dblX1 * 0.5
                myArc.DimensionName(0) = "MinorDiameter"
                myArc(1) = EntitiesCI.DimensionOrient.Concentric
                myArc.DimensionPartner(1) = 0

                colEntities.Add(New LineCI)
                myLine = CType(colEntities(colEntities.Count), LineCI)
                myLine.Xs = dblX2
                myLine.Ys = -dblY2
                myLine.Xe = dblX3
                myLine.Ye = -dblY3
                myLine(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                myLine.DimensionPartner(0) = 0
                myLine.DimX(0) = dblX1 * 1.1
                myLine.DimY(0) = -dblHalfTooth * 3
                myLine.DimensionName(0) = "Width1"

                colEntities.Add(New ArcByCSECI)
                myArc = CType(colEntities(colEntities.Count), ArcByCSECI)
                myArc.Xs = dblX3
                myArc.Ys = -dblY3
                myArc.Xe = dblOuterRadius
                myArc.Ye = dblHalfTooth
                myArc.Xc = 0
                myArc.Yc = 0
                ' This arc runs with Direction -1, opposite to the minor arc, because it is traced
                ' back from the lower side to the upper side.
                myArc.Direction = -1
                myArc(0) = EntitiesCI.DimensionOrient.Diameter
                myArc.DimX(0) = dblX1 * 0.5
                myArc.DimY(0) = dblX1 * 0.5
                myArc.DimensionName(0) = "Clearance"
                myArc(1) = EntitiesCI.DimensionOrient.Concentric
                myArc.DimensionPartner(1) = 0

                ' This closing line returns to (X1, halfTooth), the start of the first arc.
                ' Besides its vertical width, it carries a two-line angle dimension paired with
                ' partner index 2.
                colEntities.Add(New LineCI)
                myLine = CType(colEntities(colEntities.Count), LineCI)
                myLine.Xs = dblOuterRadius
                myLine.Ys = dblHalfTooth
                myLine.Xe = dblX1
                myLine.Ye = dblHalfTooth
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine(0) = EntitiesCI.DimensionOrient.Vertical
                myLine.DimensionPartner(0) = 0
                myLine.DimX(0) = dblX1 * 1.1
                myLine.DimY(0) = dblHalfTooth * 3
                myLine.DimensionName(0) = "Width2"
                myLine(1) = EntitiesCI.DimensionOrient.TwoLineAngle
                myLine.DimensionPartner(1) = 2
                myLine.DimensionName(1) = "ToothAngle"
            Else
                ' For non-SAE standards the involute flank comes as one SplineCI built from
                ' myDB(True). The option Constrain_Involute_Sketch decides whether it is fixed or
                ' left unrestrained.
                colEntities.Add(New SplineCI)
                mySpline = CType(colEntities(colEntities.Count), SplineCI)
                mySpline.DB = myDB(True)
                mySpline.Construction = False
                mySpline.Is2d = True
                If Default1.objOptions.Constrain_Involute_Sketch Then
                    mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed
                Else
                    mySpline.Restraint(0) = EntitiesCI.Restraints.None
                End If

                ' The arc ends at (x, -y) and (x, y), taken from the first two values of
                ' myDB(False). It is therefore symmetric about the X axis and centred on the
                ' spline axis.
                colEntities.Add(New ArcByCSECI)
                myArc = CType(colEntities(colEntities.Count), ArcByCSECI)
                Dim dblDB() As Double = myDB(False)
                myArc.Xs = dblDB(0)
                myArc.Ys = -dblDB(1)
                myArc.Xe = dblDB(0)
                myArc.Ye = dblDB(1)
                myArc.Xc = 0
                myArc.Yc = 0
                myArc.Direction = -1
                myArc(0) = EntitiesCI.DimensionOrient.Concentric
                myArc.DimensionPartner(0) = 0
            End If

            Return colEntities
        End Get
    End Property

#End Region

#Region " Creating spline CAD Application "

    ''' <summary>
    ''' Selects what PartCAD produces: the spline part itself, or one of three gage types.
    ''' </summary>
    Enum CADCreatingGoNoGo
        NotCreatingGoNoGo
        Go_Composite_Ring_Gage
        NotGo_Composite_Ring_Gage
        NotGo_Sector_Ring_Gage
    End Enum

    ''' <summary>
    ''' The myAP and blnForDXF arguments are not used when building the spline part. They are only
    ''' passed on to PartCADGoNoGo.
    ''' </summary>
    Public ReadOnly Property PartCAD(myAP As AssyPosition, blnForDXF As Boolean) As PartFeaturesALL
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Dim sngDegrees As Single = 360
                Dim myPart As New PartFeaturesALL
                ' Units is set to the same Inch factor that scales dimensions elsewhere in this
                ' class.
                myPart.Units = Inch
                myPart.PartName = strName
                Dim myAxis As New LineCI
                myPart.SketchRevolveBase.Name = strName.ToString()
                ' The blank is revolved on the Right plane, while the tooth, pattern and auxiliary
                ' sketches use the Front plane. The tooth profile therefore lies across the axis
                ' of the revolved body.
                myPart.SketchRevolveBase.SketchCI.Entities = colRevolveEntities
                ' The axis line runs from (0,0) to (1,0) along the sketch X axis, which is the
                ' line that the revolve profiles sit on.
                myAxis.Xs = 0
                myAxis.Ys = 0
                myAxis.Xe = 1
                myAxis.Ye = 0
                myAxis.Restraint(0) = EntitiesCI.Restraints.Fixed
                myAxis.Construction = True
                myPart.SketchRevolveBase.Axis = myAxis
                myPart.SketchRevolveBase.Degrees = sngDegrees
                myPart.SketchRevolveBase.IsCut = False
                myPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                myPart.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                ' Equal depths on both sides make the cut run symmetrically through the full face
                ' width.
                myPart.SketchExtrudeTooth.Depth1 = dblFaceWidth / 2
                myPart.SketchExtrudeTooth.Depth2 = dblFaceWidth / 2
                myPart.SketchExtrudeTooth.IsCut = True
                myPart.SketchExtrudeTooth.intSideSE = 1
                myPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
                myPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntities
                myPart.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
                myPart.SketchExtrudeTooth.Name = "ToothExtrudeCut" & strName
                myPart.Pattern.Name = "Pattern" & strName
                ' The pattern step is in radians, unlike the degree angle used in
                ' colToothEntities. For example, 24 teeth give 2π/24 ≈ 0.2618.
                myPart.Pattern.RepeatIncrement = 2 * Math.PI / intNumberOfTeeth
                myPart.Pattern.dblPatternRadius = dblPitchDiameter / 2
                myPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
                myPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
                myPart.Pattern.TeethToPattern = CShort(intTeethToPattern)
                ' For SAE this is Nothing, so the auxiliary sketch gets no entities.
                myPart.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
                myPart.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
                myPart.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                myPart.AuxiliarySketch.Depth1 = 0
                myPart.AuxiliarySketch.Depth2 = 0
                Return myPart
            Else
                Return PartCADGoNoGo(myAP, blnForDXF)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the gage for an external spline. It is revolved from colRevolveEntitiesGoNoGo, the
    ''' tooth sketch is added as a boss rather than a cut, and a relief sketch goes into the Keyway
    ''' feature.
    ''' </summary>
    Public ReadOnly Property PartCADGoNoGo(myAP As AssyPosition, blnForDXF As Boolean) As PartFeaturesALL
        Get
            Dim sngDegrees As Single = 360
            Dim myPart As New PartFeaturesALL
            myPart.Units = Inch
            ' The part name is the enum member name, such as "Go_Composite_Ring_Gage", while the
            ' sketch and feature names still use strName.
            myPart.PartName = Spline_Gages_EXT.ToString()
            Dim dblA, dblB, dblD, dblR, dblW As Double
            ' This fills all five outputs from the major-diameter table, but only dblW is read
            ' below.
            GetGageDimensionsEXT_CS8_61(dblA, dblB, dblD, dblR, dblW)
            ' For the ANSI module standard, W is replaced by the value from the pitch-diameter
            ' table, and A, B, D and R keep their values from the first table.
            If Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then GetGageDimensionsEXT_ANSI_B92_2_mm(dblW)
            Dim myAxis As New LineCI
            myPart.SketchRevolveBase.Name = Spline_Gages_EXT.ToString()
            myPart.SketchRevolveBase.SketchCI.Entities = colRevolveEntitiesGoNoGo
            myAxis.Xs = 0
            myAxis.Ys = 0
            myAxis.Xe = 1
            myAxis.Ye = 0
            myAxis.Restraint(0) = EntitiesCI.Restraints.Fixed
            myAxis.Construction = True
            myPart.SketchRevolveBase.Axis = myAxis
            myPart.SketchRevolveBase.Degrees = sngDegrees
            myPart.SketchRevolveBase.IsCut = False
            myPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            myPart.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            ' The tooth is extruded W/2 to each side, so the total gage width is W. For example,
            ' an ANSI module Go gage with W = 32 extrudes 16 each way.
            myPart.SketchExtrudeTooth.Depth1 = dblW / 2
            myPart.SketchExtrudeTooth.Depth2 = dblW / 2
            ' Here the tooth profile is added as material rather than cut.
            myPart.SketchExtrudeTooth.IsCut = False
            myPart.SketchExtrudeTooth.intSideSE = 1
            myPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
            myPart.SketchExtrudeTooth.SketchCI.Entities = colToothEntities
            myPart.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
            myPart.SketchExtrudeTooth.Name = "ToothExtrudeBoss" & strName
            myPart.Pattern.Name = "Pattern" & strName
            myPart.Pattern.RepeatIncrement = 2 * Math.PI / intNumberOfTeeth
            myPart.Pattern.dblPatternRadius = dblPitchDiameter / 2
            myPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
            myPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            myPart.Pattern.TeethToPattern = CShort(intTeethToPattern)
            ' This sets the sector tooth count to 0 for every gage type, including the sector
            ' gage.
            myPart.Pattern.TeethToPatternGoNoGoSector = 0
            myPart.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            myPart.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            myPart.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            myPart.AuxiliarySketch.Depth1 = 0
            myPart.AuxiliarySketch.Depth2 = 0
            ' The Keyway feature holds a relief cut built from colEntitiesReliefGoNoGo. The sketch
            ' and feature names depend on whether a sector gage is being built.
            myPart.Keyway.SketchCI.Entities = colEntitiesReliefGoNoGo
            myPart.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            myPart.Keyway.IsCut = True
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotGo_Sector_Ring_Gage Then
                myPart.Keyway.SketchCI.SketchName = "SectorReliefSketch"
                myPart.Keyway.Name = "SectorRelief"
            Else
                myPart.Keyway.SketchCI.SketchName = "TIFReliefSketch"
                myPart.Keyway.Name = "TIFRelief"
            End If
            Return myPart
        End Get
    End Property

#End Region

#Region "CS8_61  Module"

    ''' <summary>
    ''' Looks up gage dimensions by dblMajorDiameterMax. The Case limits rise in order, and the
    ''' first one that matches wins, so each band covers values above the previous limit up to its
    ''' own limit. Every value is multiplied by Inch. For example, a maximum major diameter of 1.2
    ''' inch falls in the 1.5 band, giving A = 3, B = 0.1875, D = 0.625, R = 0.0625 and W = 0.625
    ''' for a Go gage or 0.5 for any other type, all in inches.
    ''' </summary>
    Public Sub GetGageDimensionsEXT_CS8_61(ByRef A As Double, ByRef B As Double, ByRef D As Double, ByRef R As Double, ByRef W As Double)
        Select Case dblMajorDiameterMax
            Case Is <= 0.375 * Inch
                A = 1.5 * Inch
                B = 0.09375 * Inch
                D = 0
                R = 0.03125 * Inch
                ' Only Go_Composite_Ring_Gage takes the first W. Every other enum value, including
                ' NotCreatingGoNoGo, takes the second. In the two smallest bands both widths are
                ' the same.
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 0.25 * Inch
                Else
                    W = 0.25 * Inch
                End If
            Case Is <= 0.5 * Inch
                A = 1.5 * Inch
                B = 0.125 * Inch
                D = 0.1875 * Inch
                R = 0.03125 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 0.375 * Inch
                Else
                    W = 0.375 * Inch
                End If
            Case Is <= 1 * Inch
                A = 2.25 * Inch
                B = 0.125 * Inch
                D = 0.1875 * Inch
                R = 0.03125 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 0.5 * Inch
                Else
                    W = 0.375 * Inch
                End If
            Case Is <= 1.5 * Inch
                A = 3.0 * Inch
                B = 0.1875 * Inch
                D = 0.625 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 0.625 * Inch
                Else
                    W = 0.5 * Inch
                End If
            Case Is <= 2.25 * Inch
                A = 4.0 * Inch
                B = 0.1875 * Inch
                D = 1 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 0.625 * Inch
                Else
                    W = 0.5 * Inch
                End If
            Case Is <= 3 * Inch
                A = 6.0 * Inch
                B = 0.25 * Inch
                D = 1.625 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 0.75 * Inch
                Else
                    W = 0.625 * Inch
                End If
            Case Is <= 4 * Inch
                A = 6.0 * Inch
                B = 0.25 * Inch
                D = 2.375 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 0.75 * Inch
                Else
                    W = 0.625 * Inch
                End If
            Case Is <= 5 * Inch
                A = 7.0 * Inch
                B = 0.25 * Inch
                D = 3.375 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 1 * Inch
                Else
                    W = 0.75 * Inch
                End If
            Case Is <= 6 * Inch
                A = 8.0 * Inch
                B = 0.25 * Inch
                D = 4.375 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 1 * Inch
                Else
                    W = 0.75 * Inch
                End If
            Case Is <= 7 * Inch
                A = 9.5 * Inch
                B = 0.25 * Inch
                D = 5.375 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 1.125 * Inch
                Else
                    W = 0.875 * Inch
                End If
            ' Any diameter above 7 inch takes the largest values. All five outputs are assigned in
            ' every branch.
            Case Else
                A = 10.5 * Inch
                B = 0.25 * Inch
                D = 6.375 * Inch
                R = 0.0625 * Inch
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 1.125 * Inch
                Else
                    W = 0.875 * Inch
                End If
        End Select
    End Sub

#End Region

#Region " ANSI cod_des "

    ''' <summary>
    ''' Sets only W, using bands of dblPitchDiameter. The limits and results are not multiplied by
    ''' Inch. As in the other table, the first matching limit wins. For example, a pitch diameter of
    ''' 45 falls in the 50 band and gives W = 32 for a Go gage or 20 otherwise. Several neighbouring
    ''' bands return the same widths.
    ''' </summary>
    Public Sub GetGageDimensionsEXT_ANSI_B92_2_mm(ByRef W As Double)
        Select Case dblPitchDiameter
            Case Is <= 2.5
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 6
                Else
                    W = 4
                End If
            Case Is <= 5
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 10
                Else
                    W = 5
                End If
            Case Is <= 10
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 12
                Else
                    W = 8
                End If
            Case Is <= 15
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 14
                Else
                    W = 10
                End If
            Case Is <= 20
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 16
                Else
                    W = 12
                End If
            Case Is <= 25
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 18
                Else
                    W = 14
                End If
            Case Is <= 32
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 20
                Else
                    W = 16
                End If
            Case Is <= 40
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 24
                Else
                    W = 18
                End If
            Case Is <= 50
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 32
                Else
                    W = 20
                End If
            Case Is <= 60
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 32
                Else
                    W = 20
                End If
            Case Is <= 70
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 32
                Else
                    W = 24
                End If
            Case Is <= 80
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 32
                Else
                    W = 24
                End If
            Case Is <= 90
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 32
                Else
                    W = 24
                End If
            Case Is <= 100
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 32
                Else
                    W = 24
                End If
            Case Is <= 110
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 40
                Else
                    W = 24
                End If
            Case Is <= 120
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 40
                Else
                    W = 24
                End If
            Case Is <= 140
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 45
                Else
                    W = 24
                End If
            ' Pitch diameters above 140 give W = 50 for a Go gage and 30 otherwise.
            Case Else
                If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                    W = 50
                Else
                    W = 30
                End If
        End Select
    End Sub

#End Region

End Class
