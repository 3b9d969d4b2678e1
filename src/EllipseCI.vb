''' <summary>
''' Adds two Doubles, dblA and dblB, to the shared EntitiesCI data; both start at 0 and, unlike the
''' ArcByCSECI coordinates, are serialized.
''' </summary>
<Serializable()> Public Class EllipseCI
    Inherits EntitiesCI

    Dim m_dblA As Double
    Public Property dblA() As Double
        Get
            Return m_dblA
        End Get
        Set(ByVal Value As Double)
            m_dblA = Value
        End Set
    End Property

    Dim m_dblB As Double
    Public Property dblB() As Double
        Get
            Return m_dblB
        End Get
        Set(ByVal Value As Double)
            m_dblB = Value
        End Set
    End Property
End Class
