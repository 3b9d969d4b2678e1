''' <summary>
''' Holds a unit setting, inches by default, and a flat array of doubles that the sketch form fills
''' with X,Y pairs and passes to the CAD drawing routines.
''' </summary>
Public Class SketchSpline

    Private m_Units As ciUnits = ciUnits.Inches

    Public Property Units() As ciUnits
        Get
            Return m_Units
        End Get
        Set(ByVal Value As ciUnits)
            m_Units = Value
        End Set
    End Property

    Private m_dblUserPoints() As Double

    Public Property dblUserPoints() As Double()
        Get
            Return m_dblUserPoints
        End Get
        Set(ByVal Value As Double())
            m_dblUserPoints = Value
        End Set
    End Property

End Class
