' Holds a set of hub values (projection, hub diameter, chamfer and mounting bushing side) along
' with a flag saying whether any have been stored; every property reads and writes its own field
' directly, with no range checks.
Option Explicit On

Public Class CopyHub
    Private m_dblProjection As Double
    Private m_dblHubDiameter As Double
    Private m_dblChamfer As Double

    ''' <summary>
    ''' Starts True, and setting the other properties never clears it, so whoever fills in the
    ''' values must set IsEmpty to False themselves.
    ''' </summary>
    Private m_blnIsEmpty As Boolean = True

    Private m_BushingSide As HubBore.BushingSide

#Region " Public Property Section "
    Public Property IsEmpty() As Boolean
        Get
            Return m_blnIsEmpty
        End Get
        Set(ByVal value As Boolean)
            m_blnIsEmpty = value
        End Set
    End Property

    Public Property dblProjection() As Double
        Get
            Return m_dblProjection
        End Get
        Set(ByVal Value As Double)
            m_dblProjection = Value
        End Set
    End Property

    Public Property dblHubDiameter() As Double
        Get
            Return m_dblHubDiameter
        End Get
        Set(ByVal Value As Double)
            m_dblHubDiameter = Value
        End Set
    End Property

    Public Property dblChamfer() As Double
        Get
            Return m_dblChamfer
        End Get
        Set(ByVal Value As Double)
            m_dblChamfer = Value
        End Set
    End Property

    ''' <summary>
    ''' The Category attribute groups this property under "z Hub Data" in a property grid; it is the
    ''' only property here that carries one.
    ''' </summary>
    <System.ComponentModel.Category("z Hub Data")> _
    Public Property Mounting_Bushing_Side() As HubBore.BushingSide
        Get
            Return m_BushingSide
        End Get
        Set(ByVal Value As HubBore.BushingSide)
            m_BushingSide = Value
        End Set
    End Property
#End Region
End Class
