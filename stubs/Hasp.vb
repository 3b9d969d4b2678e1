' Stand-in for the Aladdin/Sentinel HASP dongle API (Aladdin.HASP). No key can be reached here:
' every login answers HaspNotFound, so nothing is licensed through it.
Namespace Aladdin.HASP

    Public Enum HaspStatus
        StatusOk = 0
        InvalidHandle = 9
        FeatureNotFound = 31
        InvalidVendorCode = 22
        HaspNotFound = 7
    End Enum

    Public Enum FeatureOptions
        [Default] = 0
        Classic = 1
    End Enum

    Public Class HaspFeature
        Private m_intId As Integer

        Private Sub New(ByVal id As Integer)
            m_intId = id
        End Sub

        Public Shared ReadOnly Property [Default]() As HaspFeature
            Get
                Return New HaspFeature(0)
            End Get
        End Property

        Public Shared Function FromProgNum(ByVal progNum As Integer) As HaspFeature
            Return New HaspFeature(progNum)
        End Function

        ''' <summary>
        ''' The options are dropped here, whereas the real HaspFeature records the added and removed
        ''' options in the feature.
        ''' </summary>
        Public Sub SetOptions(ByVal add As FeatureOptions, ByVal remove As FeatureOptions)
        End Sub
    End Class

    Public Class Hasp
        Implements IDisposable

        Public Shared ReadOnly KeyInfo As String = "<haspformat format=""keyinfo""/>"

        Public Sub New(ByVal feature As HaspFeature)
        End Sub

        Public Function Login(ByVal vendorCode As String, ByVal scope As String) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function Login(ByVal vendorCode As Byte()) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function GetSessionInfo(ByVal format As String, ByRef info As String) As HaspStatus
            Return HaspStatus.InvalidHandle
        End Function

        Public Function Logout() As HaspStatus
            Return HaspStatus.InvalidHandle
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
