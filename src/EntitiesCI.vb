''' <summary>
''' Holds the data shared by sketch entities: a layer name, a construction flag, a closing
''' restraint, and six arrays of three slots each. The arrays hold dimension kind, partner, name, X,
''' Y and restraint, and the same Index from 0 to 2 addresses each of them. Six differently named
''' indexed properties read and write the one dimension-kind array, so a write through any of them
''' is seen through all. ArcByCSECI, CircleCI and LineCI add DimensionOrient as a seventh name.
''' Every field except Layer is serialized.
''' </summary>
<Serializable()> Public Class EntitiesCI
    ''' <summary>
    ''' None is the first member and so the zero value, which means a new entity's closing restraint
    ''' and its per-slot restraints are None until set.
    ''' </summary>
    Public Enum Restraints
        None
        Vertical
        Horizontal
        Fixed
    End Enum

    ''' <summary>
    ''' None is the first member, so each of the three dimension slots starts as None.
    ''' </summary>
    Public Enum DimensionOrient
        None
        Equal
        Parallel
        FreeLengthAngle
        FreeLengthHorizontal
        FreeLengthVertical
        Diameter
        Horizontal
        Vertical
        Symmetrical
        Tangent
        Concentric
        Coincident
        Colinear
        Perpendicular
        Middle
        Pierce
        TwoLineAngle
    End Enum

    ''' <summary>
    ''' the findjoin(int) sub now uses this
    ''' to activate the correct rack mirrored
    ''' side (front or back) when a cut is
    ''' clicked in either the rack profiles
    ''' or rack stats tabs.
    ''' </summary>
    Public Enum PatternType
        None
        Circular
        Linear
    End Enum

    ''' <remarks>
    ''' use these to add mates to a sketch.
    ''' </remarks>
    Public Enum MateSW
        none
        sgVERTICAL2D
        sgHORIZONTAL2D
        sgFIXED
    End Enum

    ''' <summary>
    ''' A newly built object starts with the layer name given here. Because the field is
    ''' NonSerialized it is not written out, and binary deserialization runs no field initializers,
    ''' so after a restore it is Nothing.
    ''' </summary>
    <NonSerialized()> Dim m_Layer As String = "GearTrax"
    Public Property Layer() As String
        Get
            Return m_Layer
        End Get
        Set(ByVal Value As String)
            m_Layer = Value
        End Set
    End Property

    Dim m_blnConst As Boolean
    ''' <summary>
    ''' Three slots, indexes 0 to 2. This one array backs DimensionType and the five other indexed
    ''' names below, so all six see the same values.
    ''' </summary>
    Dim m_enmDimensionType(2) As DimensionOrient
    ''' <summary>
    ''' As the Default property, entity(i) reads or writes slot i directly; an Index outside 0 to 2
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Default Public Property DimensionType(ByVal Index As Short) As DimensionOrient
        Get
            Return m_enmDimensionType(Index)
        End Get
        Set(ByVal Value As DimensionOrient)
            m_enmDimensionType(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Other names the component classes use for the same DimensionType slots.
    ''' </summary>
    Property DimensionOrientation(ByVal Index As Short) As DimensionOrient
        Get
            Return m_enmDimensionType(Index)
        End Get
        Set(ByVal Value As DimensionOrient)
            m_enmDimensionType(Index) = Value
        End Set
    End Property

    Property Dimension(ByVal Index As Short) As DimensionOrient
        Get
            Return m_enmDimensionType(Index)
        End Get
        Set(ByVal Value As DimensionOrient)
            m_enmDimensionType(Index) = Value
        End Set
    End Property

    Property DimensionOrientInt(ByVal Index As Short) As DimensionOrient
        Get
            Return m_enmDimensionType(Index)
        End Get
        Set(ByVal Value As DimensionOrient)
            m_enmDimensionType(Index) = Value
        End Set
    End Property

    Property constrain(ByVal Index As Short) As DimensionOrient
        Get
            Return m_enmDimensionType(Index)
        End Get
        Set(ByVal Value As DimensionOrient)
            m_enmDimensionType(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Despite its name, Item is not the default member of this class; DimensionType is.
    ''' </summary>
    Property Item(ByVal Index As Short) As DimensionOrient
        Get
            Return m_enmDimensionType(Index)
        End Get
        Set(ByVal Value As DimensionOrient)
            m_enmDimensionType(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same three-slot shape as the dimension-kind array, so one Index reaches the matching
    ''' partner, name, DimX and DimY values. Partners start at 0 and names start at Nothing.
    ''' </summary>
    Dim m_intDimensionPartner(2) As Short
    Property DimensionPartner(ByVal Index As Short) As Short
        Get
            Return m_intDimensionPartner(Index)
        End Get
        Set(ByVal Value As Short)
            m_intDimensionPartner(Index) = Value
        End Set
    End Property

    Dim m_strDimensionName(2) As String
    Property DimensionName(ByVal Index As Short) As String
        Get
            Return m_strDimensionName(Index)
        End Get
        Set(ByVal Value As String)
            m_strDimensionName(Index) = Value
        End Set
    End Property

    Dim m_dblDimX(2) As Double
    Property DimX(ByVal Index As Short) As Double
        Get
            Return m_dblDimX(Index)
        End Get
        Set(value As Double)
            m_dblDimX(Index) = value
        End Set
    End Property

    Dim m_dblDimY(2) As Double
    Property DimY(ByVal Index As Short) As Double
        Get
            Return m_dblDimY(Index)
        End Get
        Set(value As Double)
            m_dblDimY(Index) = value
        End Set
    End Property

    Public Property Construction() As Boolean
        Get
            Return m_blnConst
        End Get
        Set(ByVal Value As Boolean)
            m_blnConst = Value
        End Set
    End Property

    Dim m_ClosingMate As Restraints
    Public Property ClosingMateType() As Restraints
        Get
            Return m_ClosingMate
        End Get
        Set(ByVal Value As Restraints)
            m_ClosingMate = Value
        End Set
    End Property

    ''' <summary>
    ''' Three slots like the other arrays, so Index 2 is accepted as well as 0 and 1; each slot
    ''' starts as None.
    ''' </summary>
    Dim m_enmRestraint(2) As Restraints
    ''' <summary>
    ''' partially implemented in sketch.makesketchsw() 
    ''' and makesketchsw() sub () and the creation of
    ''' sketch mates at this time.  
    ''' </summary>
    ''' <param name="Index">has the value of 0 or 1</param>
    ''' <returns>Integer as defined by the enum in sggear.twxersketch.tlb</returns>
    ''' <remarks>2013-11-16 built this property</remarks>
    Property Restraint(ByVal Index As Short) As Restraints
        Get
            Return m_enmRestraint(Index)
        End Get
        Set(ByVal Value As Restraints)
            m_enmRestraint(Index) = Value
        End Set
    End Property
End Class
