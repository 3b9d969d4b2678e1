' Holds module-wide SolidWorks state: the application and part objects, the active configuration
' and its property manager, and the names of the reference planes and the origin point.
Option Explicit On
Imports GearTrax.CheckAccess
Imports GearTrax.FileIO
Imports GearTrax.XCadApps

<Serializable>
Partial Module CadRoutines


    Private m_blnInputDim As Boolean, m_blnFullyConstrainedSketchMode As Boolean
    Private objCAD As SldWorks.SldWorks 'SLDWORKS
    Private objCadPart As Object
    Public swConfigMgr As SldWorks.ConfigurationManager
    Public swConfig As SldWorks.Configuration
    Public objCustPropMgr As SldWorks.CustomPropertyManager

    ''' <summary>
    ''' Assembly and part names are kept apart so each set can change on its own; only the assembly
    ''' right-plane name is public.
    ''' </summary>
    Private strFrontPlaneAssy As String = "Front Plane"
    Private strTopPlaneAssy As String = "Top Plane"
    Public strRightPlaneAssy As String = "Right Plane"

    Private strFrontPlanePart As String = "Front Plane"
    Private strTopPlanePart As String = "Top Plane"
    Private strRightPlanePart As String = "Right Plane"
    Private strPoint1atOriginAssy As String = "Point1@Origin"
    Private strPoint1atOriginPart As String = "Point1@Origin"


End Module
