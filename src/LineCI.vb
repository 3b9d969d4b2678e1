''' <summary>
''' Describes one entity by two coordinate triples, suffixed s and e, on top of the EntitiesCI data.
''' Unlike in ArcByCSECI, these fields are not NonSerialized, so the coordinates survive
''' serialization together with the base data.
''' </summary>
<Serializable()> Public Class LineCI
    Inherits EntitiesCI

    ''' <summary>
    ''' All six coordinates start at 0 and are stored as given; equal s and e triples are not
    ''' rejected.
    ''' </summary>
    Dim m_xs As Double
    Public Property Xs() As Double
        Get
            Return m_xs
        End Get
        Set(ByVal Value As Double)
            m_xs = Value
        End Set
    End Property

    Dim m_ys As Double
    Public Property Ys() As Double
        Get
            Return m_ys
        End Get
        Set(ByVal Value As Double)
            m_ys = Value
        End Set
    End Property

    Dim m_zs As Double
    Public Property Zs() As Double
        Get
            Return m_zs
        End Get
        Set(ByVal Value As Double)
            m_zs = Value
        End Set
    End Property

    Dim m_xe As Double
    Public Property Xe() As Double
        Get
            Return m_xe
        End Get
        Set(ByVal Value As Double)
            m_xe = Value
        End Set
    End Property

    Dim m_ye As Double
    Public Property Ye() As Double
        Get
            Return m_ye
        End Get
        Set(ByVal Value As Double)
            m_ye = Value
        End Set
    End Property

    Dim m_ze As Double
    Public Property Ze() As Double
        Get
            Return m_ze
        End Get
        Set(ByVal Value As Double)
            m_ze = Value
        End Set
    End Property

    ''' <summary>
    ''' The DimensionType slots under the name the callers use. It hides the nested enum
    ''' EntitiesCI.DimensionOrient here, so that enum is always named through EntitiesCI.
    ''' </summary>
    Shadows Property DimensionOrient(ByVal Index As Short) As EntitiesCI.DimensionOrient
        Get
            ' Reads and writes the inherited dimension slots; Index must be 0, 1 or 2, or
            ' IndexOutOfRangeException is thrown.
            Return DimensionType(Index)
        End Get
        Set(ByVal Value As EntitiesCI.DimensionOrient)
            DimensionType(Index) = Value
        End Set
    End Property
End Class
