''' <summary>
''' Groups five VB Collections, a path and four guide curves, with a cut flag and a name. The
''' collections are NonSerialized, so only IsCut and Name survive serialization.
''' </summary>
<Serializable()> Public Class GuideCurveSetCI
    ''' <summary>
    ''' For a new object each collection starts empty. After binary deserialization it is Nothing,
    ''' because initializers do not run then. The setters also accept Nothing.
    ''' </summary>
    <NonSerialized()> Dim m_DB0 As New Collection
    Public Property Path() As Collection
        Get
            Return m_DB0
        End Get
        Set(ByVal value As Collection)
            m_DB0 = value
        End Set
    End Property

    <NonSerialized()> Dim m_DB1 As New Collection
    Public Property GuideCurve1() As Collection
        Get
            Return m_DB1
        End Get
        Set(ByVal value As Collection)
            m_DB1 = value
        End Set
    End Property

    <NonSerialized()> Dim m_DB2 As New Collection
    Public Property GuideCurve2() As Collection
        Get
            Return m_DB2
        End Get
        Set(ByVal value As Collection)
            m_DB2 = value
        End Set
    End Property

    <NonSerialized()> Dim m_DB3 As New Collection
    Public Property GuideCurve3() As Collection
        Get
            Return m_DB3
        End Get
        Set(ByVal value As Collection)
            m_DB3 = value
        End Set
    End Property

    <NonSerialized()> Dim m_DB4 As New Collection
    Public Property GuideCurve4() As Collection
        Get
            Return m_DB4
        End Get
        Set(ByVal value As Collection)
            m_DB4 = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, the opposite of the IsCut default in HelicalRackCI and HelixCI.
    ''' </summary>
    Dim m_blnIsCut As Boolean = True
    Public Property IsCut() As Boolean
        Get
            Return m_blnIsCut
        End Get
        Set(ByVal value As Boolean)
            m_blnIsCut = value
        End Set
    End Property

    Dim m_strName As String
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property
End Class
