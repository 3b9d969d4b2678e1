''' <summary>
''' Describes a spline entity by a Double array, a 2D flag, a spline number and a simplify value, on
''' top of the EntitiesCI data; all four fields are NonSerialized.
''' </summary>
<Serializable()> Public Class SplineCI
    Inherits EntitiesCI

    ''' <summary>
    ''' Starts as three zeros. DB replaces it with any one-dimensional Double array; other Array
    ''' types fail the run-time conversion with InvalidCastException.
    ''' </summary>
    <NonSerialized()> Dim m_dblDB(2) As Double
    Public Property DB() As Array
        Get
            Return m_dblDB
        End Get
        Set(ByVal value As Array)
            m_dblDB = value
        End Set
    End Property

    <NonSerialized()> Dim m_blnIs2d As Boolean = True
    Public Property Is2d() As Boolean
        Get
            Return m_blnIs2d
        End Get
        Set(ByVal Value As Boolean)
            m_blnIs2d = Value
        End Set
    End Property

    <NonSerialized()> Dim m_intSplineNumber As Short = 1
    Property intSplineNumber() As Short
        Get
            Return m_intSplineNumber
        End Get
        Set(ByVal Value As Short)
            m_intSplineNumber = Value
        End Set
    End Property

    <NonSerialized()> Dim m_dblSimplify As Double = 0
    Property dblSimplify() As Double
        Get
            Return m_dblSimplify
        End Get
        Set(ByVal Value As Double)
            m_dblSimplify = Value
        End Set
    End Property

    <NonSerialized()> Dim m_Layer As String = "Oblavio"
End Class
