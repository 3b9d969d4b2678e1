''' <summary>
''' The feature list of one CAD part. Each component's PartCAD property fills one, and
''' CadRoutines.CreatePartInCad turns it into CAD features. Every feature starts empty: a sketch
''' without entities, or a helix or cut without a name, is skipped when the part is built.
''' </summary>
<Serializable()> Public Class PartFeaturesALL
    ''' <summary>
    ''' Front, Top and Right are the plane numbers 1, 2 and 3 that strPlane takes (the callers
    ''' pass GetHashCode). The other planes are built by the routines themselves and passed as
    ''' objects.
    ''' </summary>
    Public Enum PlanesCI
        Origin
        Front
        Top
        Right
        ActiveSketch
        ciPlane_Unknown
        ciPlaneFront
        ciTop
        WormHelixPlane
        HelicalPlane
        HelicalRackPlane
        WormGearHobbAxis
        WormGearToothByWormAxis
    End Enum

    ''' <summary>
    ''' Same order as WormGearSet.CutMethod, which is assigned to WormWheelCutMethod.
    ''' </summary>
    Public Enum WormWheelCutType
        Loft
        Cavity
    End Enum

    Public Property PartName As String = ""
    Public Property Units As Double
    Public Property IsInternal As Boolean
    Public Property SketchRevolveBase As New RevolveCI
    Public Property SketchExtrudeTooth As New ExtrudeCI
    Public Property SketchExtrudeBase As New ExtrudeCI
    Public Property Pattern As New PatternCI
    Public Property AuxiliarySketch As New ExtrudeCI
    Public Property Keyway As New ExtrudeCI
    Public Property TaperBoreRevolve As New RevolveCI
    Public Property HubRevolve1 As New RevolveCI
    Public Property HubRevolve2 As New RevolveCI
    Public Property SketchLoftTooth As New LoftCI
    Public Property BushingRevolve As New RevolveCI
    Public Property Sweep As New SweepCI
    Public Property HelicalGearTooth As New HelixCI
    ''' <summary>
    ''' HelicalRackCI names its cut "RackToothCut" by default, and a named cut is built. Only
    ''' parts that set a cut name get a rack cut.
    ''' </summary>
    Public Property HelicalRackTooth As New HelicalRackCI With {.CutName = ""}
    Public Property GuideCurveSet As New GuideCurveSetCI
    Public Property WormGearHelix As New HelixCI
    Public Property WormHelix As New HelixCI
    Public Property MirrorDouble As New MirrorDoubleCI
    ''' <summary>
    ''' The component used as the bore (for example an internal spline), or Nothing.
    ''' </summary>
    Public Property objBore As Object
    ''' <summary>
    ''' Assembly positions of the parts joined to this one (split gears), or Nothing.
    ''' </summary>
    Public Property colJoinedObjects As Collection
    Public Property WormWheelCutMethod As WormWheelCutType
End Class

''' <summary>
''' An extrude (boss or cut) of one sketch. Depth1 and Depth2 are the two directions, and Offset
''' moves the sketch plane away from its base plane. intSideSE is the side number passed on to the
''' extrude (1 or 2).
''' </summary>
<Serializable()> Public Class ExtrudeCI
    Public Property SketchCI As New SketchCI
    Public Property Name As String = ""
    Public Property IsCut As Boolean
    Public Property Depth1 As Double
    Public Property Depth2 As Double
    Public Property Offset As Double
    Public Property intSideSE As Short
End Class

''' <summary>
''' A revolve (boss or cut) of one sketch about Axis, by Degrees. Depth is the extrude depth used
''' instead when no revolve axis can be made.
''' </summary>
<Serializable()> Public Class RevolveCI
    Public Property SketchCI As New SketchCI
    Public Property Axis As LineCI
    Public Property Name As String = ""
    Public Property IsCut As Boolean
    Public Property Degrees As Double
    Public Property Depth As Double
End Class

''' <summary>
''' The tooth pattern. RepeatIncrement is the step, in radians for a circular pattern and in
''' inches for a linear one. TeethToPattern is the number of instances.
''' </summary>
<Serializable()> Public Class PatternCI
    Public Property Name As String = ""
    Public Property Plane As PartFeaturesALL.PlanesCI = PartFeaturesALL.PlanesCI.Front
    Public Property PatternType As EntitiesCI.PatternType
    Public Property RepeatIncrement As Double
    Public Property TeethToPattern As Short
    Public Property TeethToPatternGoNoGoSector As Short
    Public Property dblPatternRadius As Double
    Public Property blnGeoPattern As Boolean
End Class

''' <summary>
''' Mirrors of the tooth cut about Plane1 and then about Plane2, made when blnCreate is set.
''' </summary>
<Serializable()> Public Class MirrorDoubleCI
    Public Property blnCreate As Boolean
    Public Property blnDoublePattern As Boolean
    Public Property Plane1 As PartFeaturesALL.PlanesCI
    Public Property Plane2 As PartFeaturesALL.PlanesCI
End Class

''' <summary>
''' A lofted tooth cut through intSketches sections numbered from 0. The default property is the
''' offset of section Index from Offsetplane, and blnPlaneDirection(Index) is its side. Sections on
''' the worm planes are placed at dblPlaneAngle about the worm axis, dblWormAxisDist away.
''' </summary>
<Serializable()> Public Class LoftCI
    Public Property Name As String = ""
    Public Property IsCut As Boolean
    Public Property dblWormAxisDist As Double
    Public Property Offsetplane As PartFeaturesALL.PlanesCI = PartFeaturesALL.PlanesCI.Front

    Dim m_Sketch(0) As SketchCI
    Dim m_dblPlaneOffset(0) As Double
    Dim m_blnPlaneDirection(0) As Boolean
    Dim m_dblDepthX(0) As Double

    ''' <summary>
    ''' Setting the count makes room for that many sections.
    ''' </summary>
    Dim m_intSketches As Short
    Public Property intSketches As Short
        Get
            Return m_intSketches
        End Get
        Set(ByVal Value As Short)
            m_intSketches = Value
            If Value > m_Sketch.Length Then
                ReDim Preserve m_Sketch(Value - 1)
                ReDim Preserve m_dblPlaneOffset(Value - 1)
                ReDim Preserve m_blnPlaneDirection(Value - 1)
                ReDim Preserve m_dblDepthX(Value - 1)
            End If
        End Set
    End Property

    Public Property Sketch(ByVal Index As Short) As SketchCI
        Get
            Return m_Sketch(Index)
        End Get
        Set(ByVal Value As SketchCI)
            m_Sketch(Index) = Value
        End Set
    End Property

    Default Public Property dblPlaneOffset(ByVal Index As Short) As Double
        Get
            Return m_dblPlaneOffset(Index)
        End Get
        Set(ByVal Value As Double)
            m_dblPlaneOffset(Index) = Value
        End Set
    End Property

    Public Property blnPlaneDirection(ByVal Index As Short) As Boolean
        Get
            Return m_blnPlaneDirection(Index)
        End Get
        Set(ByVal Value As Boolean)
            m_blnPlaneDirection(Index) = Value
        End Set
    End Property

    Public Property dblDepthX(ByVal Index As Short) As Double
        Get
            Return m_dblDepthX(Index)
        End Get
        Set(ByVal Value As Double)
            m_dblDepthX(Index) = Value
        End Set
    End Property
End Class

''' <summary>
''' A tooth cut swept through sections that each lie on their own 3-point plane (bevel gears).
''' intSketches counts the sections set through SketchesCI. The default property holds the guide
''' point arrays by number.
''' </summary>
<Serializable()> Public Class SweepCI
    Public Property Name As String = ""
    Public Property IsCut As Boolean
    Public Property intSketches As Short

    Dim m_Sketches(0) As SketchCI
    Public Property SketchesCI(ByVal Index As Short) As SketchCI
        Get
            Return m_Sketches(Index)
        End Get
        Set(ByVal Value As SketchCI)
            If Index > UBound(m_Sketches) Then ReDim Preserve m_Sketches(Index)
            m_Sketches(Index) = Value
            If Index >= intSketches Then intSketches = Index + 1
        End Set
    End Property

    Dim m_GuidePoints(2) As Array
    Default Public Property GuidePoints(ByVal Index As Short) As Array
        Get
            Return m_GuidePoints(Index)
        End Get
        Set(ByVal Value As Array)
            m_GuidePoints(Index) = Value
        End Set
    End Property
End Class
