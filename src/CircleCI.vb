''' <summary>
''' Circle entity stored as centre (Xc, Yc, Zc) and Diameter, all serialised. Dimension and
''' restraint slots come from EntitiesCI.
''' </summary>
<Serializable()> Public Class CircleCI
    Inherits EntitiesCI

    Dim m_x As Double
    Public Property Xc() As Double
        Get
            Return m_x
        End Get
        Set(ByVal Value As Double)
            m_x = Value
        End Set
    End Property

    Dim m_y As Double
    Public Property Yc() As Double
        Get
            Return m_y
        End Get
        Set(ByVal Value As Double)
            m_y = Value
        End Set
    End Property

    Dim m_z As Double
    Public Property Zc() As Double
        Get
            Return m_z
        End Get
        Set(ByVal Value As Double)
            m_z = Value
        End Set
    End Property

    ''' <summary>
    ''' Diameter, not radius. Zero or negative values are stored as given.
    ''' </summary>
    Dim m_d As Double
    Public Property Diameter() As Double
        Get
            Return m_d
        End Get
        Set(ByVal Value As Double)
            m_d = Value
        End Set
    End Property

    ''' <summary>
    ''' The DimensionType slots under the name the callers use. It hides the nested enum
    ''' EntitiesCI.DimensionOrient here, so that enum is always named through EntitiesCI.
    ''' </summary>
    Shadows Property DimensionOrient(ByVal Index As Short) As EntitiesCI.DimensionOrient
        Get
            Return DimensionType(Index)
        End Get
        Set(ByVal Value As EntitiesCI.DimensionOrient)
            DimensionType(Index) = Value
        End Set
    End Property
End Class
