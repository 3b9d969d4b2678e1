''' <summary>
''' Describes one entity by two coordinate triples, suffixed s and e, plus an AddAxisMates flag, on
''' top of the EntitiesCI data; all of these are serialized. It has no DimensionOrient property of
''' its own, so callers reach its dimension slots through the EntitiesCI names such as
''' DimensionType.
''' </summary>
<Serializable()> Public Class RectangleCI
    Inherits EntitiesCI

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
    ''' Starts False. Nothing in this class acts on it, so its effect depends entirely on the code
    ''' that reads it.
    ''' </summary>
    Dim m_blnAddAxisMates As Boolean
    Public Property AddAxisMates() As Boolean
        Get
            Return m_blnAddAxisMates
        End Get
        Set(ByVal Value As Boolean)
            m_blnAddAxisMates = Value
        End Set
    End Property

    Dim temp As Short
End Class
