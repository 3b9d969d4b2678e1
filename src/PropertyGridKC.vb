''' <summary>
''' A BasicInherit subclass whose constructor and Draw routine are both empty.
''' </summary>
Public Class PropertyGridKC
    Inherits BasicInherit

    'PreSelected Methods
    Public Sub New()

    End Sub

    Public Sub Draw(ByVal GFX As Graphics)

    End Sub

End Class
