''' <summary>
''' Holds one undo/redo entry: a KC_Types kind, a property name and value kept as strings, and a
''' collection of components, all readable and replaceable through properties.
''' </summary>
Public Class UndoRedoItem

    Private m_strPropertyName As String
    Private m_strPropertyValue As String
    Private m_colComponents As Collection
    Private m_UndoType As KC_Types

    Sub New()
        ' Created here so that Components on a new item is an empty collection rather than
        ' Nothing.
        m_colComponents = New Collection
    End Sub


    Public Property Components() As Collection
        Get
            Return Me.m_colComponents
        End Get
        Set(ByVal value As Collection)

            ' Stores the caller's collection reference as given, Nothing included.
            Me.m_colComponents = value
        End Set
    End Property

    Public Property UndoType() As KC_Types
        Get
            Return Me.m_UndoType
        End Get
        Set(ByVal value As KC_Types)
            Me.m_UndoType = value
        End Set
    End Property


    Property strPropertyName() As String
        Get
            Return Me.m_strPropertyName
        End Get
        Set(ByVal Value As String)
            Me.m_strPropertyName = Value
        End Set
    End Property

    Property strPropertyValue() As String
        Get
            Return Me.m_strPropertyValue
        End Get
        Set(ByVal Value As String)
            Me.m_strPropertyValue = Value
        End Set
    End Property

End Class
