''' <summary>
''' Holds a sketch's entity collection, name, plane, plane angle and a grid of plane points. Every
''' field is NonSerialized, so a restored copy keeps none of them.
''' </summary>
<Serializable()> Public Class SketchCI
    ''' <summary>
    ''' No initializer, so Entities returns Nothing until a Collection is assigned.
    ''' </summary>
    <NonSerialized()> Dim m_Entities As Collection
    <NonSerialized()> Dim m_strSketchName As String = "SketchCI.m_strSketchName"
    <NonSerialized()> Dim m_strExtrudeName As String = "SketchCI.m_strExtrudeName"

    <NonSerialized()> Dim m_Plane As PartFeaturesALL.PlanesCI
    ''' <summary>
    ''' A 3 by 3 grid of Doubles that the dblPlanePoints getter returns as the array itself. The
    ''' setter's Array argument is converted at run time, so anything other than a two-dimensional
    ''' Double array throws InvalidCastException.
    ''' </summary>
    <NonSerialized()> Dim m_dblPlanePoints(2, 2) As Double

    <NonSerialized()> Dim m_dblPlaneAngle As Double

    Public Property dblPlaneAngle() As Double
        Get
            Return m_dblPlaneAngle
        End Get
        Set(ByVal Value As Double)
            m_dblPlaneAngle = Value
        End Set
    End Property

    Public Property Entities() As Collection
        Get
            Return m_Entities
        End Get
        Set(ByVal Value As Collection)
            m_Entities = Value
        End Set
    End Property

    Public Property SketchName() As String
        Get
            Return m_strSketchName
        End Get
        Set(ByVal Value As String)
            m_strSketchName = Value
        End Set
    End Property

    Public Property Plane() As PartFeaturesALL.PlanesCI
        Get
            Return m_Plane
        End Get
        Set(ByVal Value As PartFeaturesALL.PlanesCI)
            m_Plane = Value
        End Set
    End Property

    Public Property dblPlanePoints() As Array
        Get
            Return m_dblPlanePoints
        End Get
        Set(ByVal Value As Array)
            m_dblPlanePoints = Value
        End Set
    End Property

End Class
