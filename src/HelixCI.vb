''' <summary>
''' Holds named settings for a helix: sketch, helix, plane, tooth-plane and cut names, three plane
''' choices, plane offset, helix diameter, worm lead and depth. It also holds thread and tooth
''' counts, direction flags, a Y value and a SketchCI. It stores values only, with no checks and no
''' links between them. All private fields are NonSerialized, so the PlaneAtAngle field is the only
''' one written out. A restored copy has Nothing strings and sketch, and zero numbers and counts.
''' </summary>
<Serializable()> Public Class HelixCI
    ''' <summary>
    ''' Default names for a new object; HelixName and CutName have no default and start as Nothing.
    ''' </summary>
    <NonSerialized()> Dim m_strSketchName As String = "Rename"
    <NonSerialized()> Dim m_strHelixPlaneName As String = "RenameHelixPlaneName"
    <NonSerialized()> Dim m_HelixName As String
    <NonSerialized()> Dim m_strCutName As String
    <NonSerialized()> Dim m_Entities As Collection
    ''' <summary>
    ''' The helix, start and tooth-start planes have no initializer, so each holds the default value
    ''' of PlanesCI until it is set.
    ''' </summary>
    <NonSerialized()> Dim m_HelixPlane As PartFeaturesALL.PlanesCI
    <NonSerialized()> Dim m_StartPlane As PartFeaturesALL.PlanesCI
    <NonSerialized()> Dim m_ToothStartPlane As PartFeaturesALL.PlanesCI
    ''' <summary>
    ''' Offset, diameter, lead and depth start at 0 and are stored as given.
    ''' </summary>
    <NonSerialized()> Dim m_dblPlaneOffset As Double
    <NonSerialized()> Dim m_dblHelixDiameter As Double
    <NonSerialized()> Dim m_dblWormLead As Double
    <NonSerialized()> Dim m_dblHelixDepth As Double
    ''' <summary>
    ''' Despite the int prefix this is a Single, and intWormThreads exposes it as a Single.
    ''' Fractional thread counts such as 1.5 are therefore stored as they are. It starts at 1.
    ''' </summary>
    <NonSerialized()> Dim m_intThreads As Single = 1
    <NonSerialized()> Dim m_intTeeth As Short = 1
    ''' <summary>
    ''' Each new object builds its own SketchCI; the SketchCI property hands out and replaces that
    ''' reference rather than copying it.
    ''' </summary>
    <NonSerialized()> Dim m_objSketch As New SketchCI
    <NonSerialized()> Dim m_dblYc As Double
    <NonSerialized()> Dim m_blnReversed As Boolean
    <NonSerialized()> Dim m_blnClockwise As Boolean
    <NonSerialized()> Dim m_blnFlipPlaneDirection As Boolean

    ''' <summary>
    ''' A Friend field of type Object, reachable from the whole assembly. It is the only field not
    ''' marked NonSerialized, so whatever it references is serialized with the object. Binary
    ''' serialization throws SerializationException if that object's type is not serializable.
    ''' </summary>
    Friend PlaneAtAngle As Object

    ''' <summary>
    ''' IsCut, Reversed, Clockwise and FlipPlaneDirection all start False.
    ''' </summary>
    <NonSerialized()> Dim m_blnIsCut As Boolean
    Public Property IsCut() As Boolean
        Get
            Return m_blnIsCut
        End Get
        Set(ByVal Value As Boolean)
            m_blnIsCut = Value
        End Set
    End Property

    Public Property Reversed() As Boolean
        Get
            Return m_blnReversed
        End Get
        Set(ByVal Value As Boolean)
            m_blnReversed = Value
        End Set
    End Property

    Public Property Clockwise() As Boolean
        Get
            Return m_blnClockwise
        End Get
        Set(ByVal Value As Boolean)
            m_blnClockwise = Value
        End Set
    End Property

    Public Property FlipPlaneDirection() As Boolean
        Get
            Return m_blnFlipPlaneDirection
        End Get
        Set(ByVal Value As Boolean)
            m_blnFlipPlaneDirection = Value
        End Set
    End Property

    Public Property intWormThreads() As Single
        Get
            Return m_intThreads
        End Get
        Set(ByVal Value As Single)
            m_intThreads = Value
        End Set
    End Property

    Public Property intTeeth() As Short
        Get
            Return m_intTeeth
        End Get
        Set(ByVal Value As Short)
            m_intTeeth = Value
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

    Public Property HelixPlaneName() As String
        Get
            Return m_strHelixPlaneName
        End Get
        Set(ByVal Value As String)
            m_strHelixPlaneName = Value
        End Set
    End Property

    Public Property CutName() As String
        Get
            Return m_strCutName
        End Get
        Set(ByVal Value As String)
            m_strCutName = Value
        End Set
    End Property

    Public Property HelixPlane() As PartFeaturesALL.PlanesCI
        Get
            Return m_HelixPlane
        End Get
        Set(ByVal Value As PartFeaturesALL.PlanesCI)
            m_HelixPlane = Value
        End Set
    End Property

    Public Property HelixName() As String
        Get
            Return m_HelixName
        End Get
        Set(ByVal Value As String)
            m_HelixName = Value
        End Set
    End Property

    Public Property StartPlane() As PartFeaturesALL.PlanesCI
        Get
            Return m_StartPlane
        End Get
        Set(ByVal Value As PartFeaturesALL.PlanesCI)
            m_StartPlane = Value
        End Set
    End Property

    Public Property ToothStartPlane() As PartFeaturesALL.PlanesCI
        Get
            Return m_ToothStartPlane
        End Get
        Set(ByVal Value As PartFeaturesALL.PlanesCI)
            m_ToothStartPlane = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing; no default tooth plane name is set.
    ''' </summary>
    <NonSerialized()> Dim m_strToothPlaneName As String
    Public Property ToothPlaneName() As String
        Get
            Return m_strToothPlaneName
        End Get
        Set(ByVal Value As String)
            m_strToothPlaneName = Value
        End Set
    End Property

    Public Property dblPlaneOffset() As Double
        Get
            Return m_dblPlaneOffset
        End Get
        Set(ByVal Value As Double)
            m_dblPlaneOffset = Value
        End Set
    End Property

    Public Property dblHelixDiameter() As Double
        Get
            Return m_dblHelixDiameter
        End Get
        Set(ByVal Value As Double)
            m_dblHelixDiameter = Value
        End Set
    End Property

    Public Property dblWormLead() As Double
        Get
            Return m_dblWormLead
        End Get
        Set(ByVal Value As Double)
            m_dblWormLead = Value
        End Set
    End Property

    Public Property dblHelixDepth() As Double
        Get
            Return m_dblHelixDepth
        End Get
        Set(ByVal Value As Double)
            m_dblHelixDepth = Value
        End Set
    End Property

    Public Property SketchCI() As SketchCI
        Get
            Return m_objSketch
        End Get
        Set(ByVal Value As SketchCI)
            m_objSketch = Value
        End Set
    End Property

    Public Property dblYc() As Double
        Get
            Return m_dblYc
        End Get
        Set(ByVal Value As Double)
            m_dblYc = Value
        End Set
    End Property

End Class
