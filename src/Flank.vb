''' <summary>
''' Wraps one Double array that is Nothing until set; dblFlank hands out and stores the array
''' itself, not a copy.
''' </summary>
Public Class Flank

    Dim m_dblFlank() As Double
    Public Property dblFlank() As Double()
        Get
            Return m_dblFlank
        End Get
        Set(ByVal Value As Double())
            m_dblFlank = Value
        End Set
    End Property

End Class
