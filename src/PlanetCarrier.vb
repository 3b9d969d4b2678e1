Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

''' <summary>
''' The arm (carrier plate) of a planetary set. It turns about the sun axis and holds the planets
''' on the circle of planet 1's center distance, at the assembly's planet positions. Its position
''' in the assembly is the carrier position (GearType Planet_Carrier_Driver or _Follower).
''' </summary>
<TypeConverter(GetType(PropertySorter))>
<Serializable()>
Public Class PlanetCarrier
    Inherits Materials

    Private m_dblCarrierOD As Double
    Private m_dblCarrierThickness As Double = 0.25
    Private m_intNumberOfTeeth As Integer = 20

    Public Sub New(Name As String)
        strName = Name
    End Sub

    ''' <summary>
    ''' Outside diameter of the plate. Until one is set (0) it is the planet circle plus one planet
    ''' pitch radius, so the plate reaches past the planet pins.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCarrierOD As Double
        Get
            If m_dblCarrierOD > 0 Then Return m_dblCarrierOD
            Dim apPlanet As AssyPosition = objAssemblyGearTeq.apPlanet_1
            If apPlanet Is Nothing OrElse apPlanet.objComponent Is Nothing Then Return 0
            Return 2 * apPlanet.dblCenterDistanceActual + apPlanet.objComponent.dblPitchDiameter / 2
        End Get
        Set(value As Double)
            m_dblCarrierOD = value
        End Set
    End Property

    ''' <summary>
    ''' Pitch circle of the planet pins: twice planet 1's center distance, 0 without a planet 1.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter As Double
        Get
            Dim apPlanet As AssyPosition = objAssemblyGearTeq.apPlanet_1
            If apPlanet Is Nothing Then Return 0
            Return 2 * apPlanet.dblCenterDistanceActual
        End Get
    End Property

    <Browsable(False)>
    Public Property dblCarrierThickness As Double
        Get
            Return m_dblCarrierThickness
        End Get
        Set(value As Double)
            m_dblCarrierThickness = value
        End Set
    End Property

    ''' <summary>Step count of the carrier when it drives the animation (360 / teeth per step).</summary>
    <Browsable(False)>
    Public Property intNumberOfTeeth As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(value As Integer)
            m_intNumberOfTeeth = value
        End Set
    End Property

    ''' <summary>
    ''' Draws the plate at the carrier position, turned with planet 1 plus Rotation: both faces, the
    ''' plate center and, for each planet, its center and a hole of the planet bore.
    ''' </summary>
    Public Shared Sub RevolveCarrier(ByVal objAssy As AssemblyGTX, ByVal myAP As AssyPosition, ByVal objPC As PlanetCarrier, ByVal mInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim point1 As PointF() = Nothing
        Dim sngScale As Single = Scale / objPC.Inch
        Dim apPlanet As AssyPosition = objAssy.apPlanet_1
        ' The carrier angle places planet 1 (AssemblyGTX.SetPlanetaryAPs) with a sign that differs
        ' by figure, so the plate takes its angle from where planet 1's center stands.
        Dim dblAngle As Double = If(apPlanet Is Nothing, 0, Math.Atan2(apPlanet.dblY - myAP.dblY, apPlanet.dblX - myAP.dblX)) + Rotation
        Dim dblFaces() As Double = {objPC.dblCarrierThickness / 2, -objPC.dblCarrierThickness / 2}

        For Each dblZ As Double In dblFaces
            DrawCircle3dRev2(G, myPen, objPC.dblCarrierOD, 0, 0, dblZ, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, 0, sngEW, sngNS, 90, sngScale, 0, point1)
            If apPlanet IsNot Nothing AndAlso apPlanet.objComponent IsNot Nothing Then
                Dim dblHole As Double = apPlanet.objComponent.dblBore(apPlanet.objComponent)
                For i As Integer = 0 To Math.Max(objAssy.intPlanets, 1) - 1
                    ' Planet i sits where AssemblyGTX puts planet 1 (dblX, dblY), turned by its position angle;
                    ' Y is negated on screen as for the gears.
                    Dim a As Double = dblAngle + objAssy.dblPlanetPosition(i) * Math.PI / 180
                    DrawCircle3dRev2(G, myPen, dblHole, apPlanet.dblCenterDistanceActual * Math.Cos(a), -apPlanet.dblCenterDistanceActual * Math.Sin(a), dblZ, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, 0, sngEW, sngNS, 36, sngScale, 0, point1)
                    DrawCenterPoint2DRev2(G, myAP.dblX + apPlanet.dblCenterDistanceActual * Math.Cos(a), myAP.dblY + apPlanet.dblCenterDistanceActual * Math.Sin(a), myAP.dblZ, 0, sngEW, sngNS, sngScale)
                Next
            End If
        Next
        DrawCenterPoint2DRev2(G, myAP.dblX, myAP.dblY, myAP.dblZ, 0, sngEW, sngNS, sngScale)
    End Sub

End Class
