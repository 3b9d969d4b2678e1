''' <summary>
''' Describes one sketch entity with three coordinate triples, suffixed s, e and c, plus a Short
''' Direction, on top of the dimension, restraint and layer data it inherits from EntitiesCI. Every
''' field declared here is NonSerialized. A serialized and restored copy therefore keeps the
''' serialized inherited fields but comes back with all nine coordinates at 0 and Direction at 0.
''' </summary>
<Serializable()> Public Class ArcByCSECI
    Inherits EntitiesCI

    ''' <summary>
    ''' Any Short is accepted; this class neither checks nor interprets the value.
    ''' </summary>
    <NonSerialized()> Dim m_shtDirection As Short
    Public Property Direction() As Short
        Get
            Return m_shtDirection
        End Get
        Set(ByVal Value As Short)
            m_shtDirection = Value
        End Set
    End Property

    ''' <summary>
    ''' Xs, Ys and Zs hold the s triple. The setters store values as given, with no range check and
    ''' no comparison against the other two triples.
    ''' </summary>
    <NonSerialized()> Dim m_xs As Double
    Public Property Xs() As Double
        Get
            Return m_xs
        End Get
        Set(ByVal Value As Double)
            m_xs = Value
        End Set
    End Property

    <NonSerialized()> Dim m_ys As Double
    Public Property Ys() As Double
        Get
            Return m_ys
        End Get
        Set(ByVal Value As Double)
            m_ys = Value
        End Set
    End Property

    <NonSerialized()> Dim m_zs As Double
    Public Property Zs() As Double
        Get
            Return m_zs
        End Get
        Set(ByVal Value As Double)
            m_zs = Value
        End Set
    End Property

    <NonSerialized()> Dim m_xe As Double
    Public Property Xe() As Double
        Get
            Return m_xe
        End Get
        Set(ByVal Value As Double)
            m_xe = Value
        End Set
    End Property

    <NonSerialized()> Dim m_ye As Double
    Public Property Ye() As Double
        Get
            Return m_ye
        End Get
        Set(ByVal Value As Double)
            m_ye = Value
        End Set
    End Property

    <NonSerialized()> Dim m_ze As Double
    Public Property Ze() As Double
        Get
            Return m_ze
        End Get
        Set(ByVal Value As Double)
            m_ze = Value
        End Set
    End Property

    <NonSerialized()> Dim m_xc As Double
    Public Property Xc() As Double
        Get
            Return m_xc
        End Get
        Set(ByVal Value As Double)
            m_xc = Value
        End Set
    End Property

    <NonSerialized()> Dim m_yc As Double
    Public Property Yc() As Double
        Get
            Return m_yc
        End Get
        Set(ByVal Value As Double)
            m_yc = Value
        End Set
    End Property

    <NonSerialized()> Dim m_zc As Double
    Public Property Zc() As Double
        Get
            Return m_zc
        End Get
        Set(ByVal Value As Double)
            m_zc = Value
        End Set
    End Property

    ''' <summary>
    ''' The DimensionType slots under the name the callers use. It hides the nested enum
    ''' EntitiesCI.DimensionOrient here, so that enum is always named through EntitiesCI.
    ''' </summary>
    Shadows Property DimensionOrient(ByVal Index As Short) As EntitiesCI.DimensionOrient
        Get
            ' Index must be 0, 1 or 2 because the base array has three slots; any other value,
            ' negative ones included, throws IndexOutOfRangeException.
            Return DimensionType(Index)
        End Get
        Set(ByVal Value As EntitiesCI.DimensionOrient)
            DimensionType(Index) = Value
        End Set
    End Property
End Class
