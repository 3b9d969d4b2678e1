''' <summary>
''' Holds named settings for a helical rack: sketch, plane and cut names, two plane choices and a
''' tooth start plane, helix angle and depth, tooth count, direction flags, an axis string, a Y
''' value and a SketchCI. It only stores values; nothing here checks them or relates one to another.
''' Every field is NonSerialized, so a serialized copy carries none of these settings. A restored
''' copy has Nothing strings, a Nothing sketch and zero numbers in place of the defaults below.
''' </summary>
<Serializable()> Public Class HelicalRackCI
    ''' <summary>
    ''' Default names for a new object. The SketchName, HelixPlaneName and CutName setters replace
    ''' them with any string, including Nothing.
    ''' </summary>
    <NonSerialized()> Dim m_strSketchName As String = "RackToothSketch"
    <NonSerialized()> Dim m_strHelixPlaneName As String = "RackToothPlane"
    <NonSerialized()> Dim m_strCutName As String = "RackToothCut"
    <NonSerialized()> Dim m_Entities As Collection
    ''' <summary>
    ''' PlaneAtAngle defaults to HelicalRackPlane and PlaneAtAngleFrom defaults to Front; both
    ''' setters replace them freely.
    ''' </summary>
    <NonSerialized()> Dim m_PlaneAtAngle As PartFeaturesALL.PlanesCI = PartFeaturesALL.PlanesCI.HelicalRackPlane
    <NonSerialized()> Dim m_PlaneAtAngleFrom As PartFeaturesALL.PlanesCI = PartFeaturesALL.PlanesCI.Front
    ''' <summary>
    ''' No initializer, so ToothStartPlane holds the default value of PlanesCI until it is set.
    ''' </summary>
    <NonSerialized()> Dim m_ToothStartPlane As PartFeaturesALL.PlanesCI
    ''' <summary>
    ''' Helix angle and depth start at 0; no unit or range is enforced.
    ''' </summary>
    <NonSerialized()> Dim m_dblHelixAngle As Double
    <NonSerialized()> Dim m_dblHelixDepth As Double
    ''' <summary>
    ''' Tooth count starts at 1 and accepts any Short, including zero and negatives.
    ''' </summary>
    <NonSerialized()> Dim m_intTeeth As Short = 1
    ''' <summary>
    ''' Each new object builds its own SketchCI. The SketchCI property returns and replaces that
    ''' reference, so two racks given the same sketch share it.
    ''' </summary>
    <NonSerialized()> Dim m_objSketch As New SketchCI
    <NonSerialized()> Dim m_dblYc As Double
    <NonSerialized()> Dim m_blnReversed As Boolean
    <NonSerialized()> Dim m_blnClockwise As Boolean
    <NonSerialized()> Dim m_blnFlipPlaneDirection As Boolean

    ''' <summary>
    ''' IsCut starts False here, as do Reversed, Clockwise and FlipPlaneDirection.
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

    ''' <summary>
    ''' Any string is accepted. The default is "Y", and nothing in this class compares the value
    ''' with X or Y.
    ''' </summary>
    <NonSerialized()> Dim m_strAxis As String = "Y"
    ''' <summary>
    ''' either X or Y using enum IsRack should be ok
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>added 3/19/2015</remarks>
    Public Property Axis() As String
        Get
            Return m_strAxis
        End Get
        Set(ByVal Value As String)
            m_strAxis = Value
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

    Public Property PlaneAtAngle() As PartFeaturesALL.PlanesCI
        Get
            Return m_PlaneAtAngle
        End Get
        Set(ByVal Value As PartFeaturesALL.PlanesCI)
            m_PlaneAtAngle = Value
        End Set
    End Property

    Public Property PlaneAtAngleFrom() As PartFeaturesALL.PlanesCI
        Get
            Return m_PlaneAtAngleFrom
        End Get
        Set(ByVal Value As PartFeaturesALL.PlanesCI)
            m_PlaneAtAngleFrom = Value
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

    Public Property dblHelixAngle() As Double
        Get
            Return m_dblHelixAngle
        End Get
        Set(ByVal Value As Double)
            m_dblHelixAngle = Value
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
