''' <summary>
''' Shared state for drawn screen objects: position, size, colours, visibility and flags. This class
''' has no drawing code; each subclass paints from these values.
''' </summary>
Public MustInherit Class BasicInherit

    ''' <summary>
    ''' pinion, gear, neither, or both
    ''' </summary>
    Public Property ForPinionGearBoth As PinionGearBoth
        Get
            Return m_ForPinionGearBoth
        End Get
        Set(ByVal value As PinionGearBoth)
            m_ForPinionGearBoth = value
        End Set
    End Property

    ''' <summary>
    ''' Neither until a caller assigns it.
    ''' </summary>
    Private m_ForPinionGearBoth As PinionGearBoth = PinionGearBoth.Neither

    ''' <summary>
    ''' Sub-components of compound objects
    ''' </summary>
    Public Property Components() As Collection
        Get
            Return m_colComponents
        End Get
        Set(ByVal value As Collection)
            m_colComponents = value
        End Set
    End Property

    ''' <summary>
    ''' Each instance starts with its own empty Collection. The setter accepts Nothing, after which
    ''' Components returns Nothing. Collection indexes start at 1.
    ''' </summary>
    Private m_colComponents As New Collection

    Public Property MouseOverText As String
        Get
            Return m_strMouseOverText
        End Get
        Set(ByVal value As String)
            m_strMouseOverText = value
        End Set
    End Property

    Private m_strMouseOverText As String

    Public Property IsPROFeature As Boolean
        Get
            Return m_blnPROFeature
        End Get
        Set(ByVal value As Boolean)
            m_blnPROFeature = value
        End Set
    End Property
    ''' <summary>
    ''' Both flags default to False, and nothing here stops both from being True at once.
    ''' </summary>
    Public Property VisibleEnabledOnRetractedOnly As Boolean
        Get
            Return m_blnVisibleOnRetractedOnly
        End Get
        Set(ByVal value As Boolean)
            m_blnVisibleOnRetractedOnly = value
        End Set
    End Property
    Public Property VisibleEnabledOnExpandedOnly As Boolean
        Get
            Return m_blnVisibleOnExpandedOnly
        End Get
        Set(ByVal value As Boolean)
            m_blnVisibleOnExpandedOnly = value
        End Set
    End Property
    Public Property Column As Short
        Get
            Return m_intColumn
        End Get
        Set(ByVal value As Short)
            m_intColumn = value
        End Set
    End Property

    Private m_blnPROFeature As Boolean = False
    Private m_blnVisibleOnRetractedOnly As Boolean = False
    Private m_blnVisibleOnExpandedOnly As Boolean = False

    Private m_intColumn As Short = 0


    ''' <summary>
    ''' the left position of the object on screen
    ''' </summary>
    Public Property Left As Short
        Get
            Return m_intLeft
        End Get
        Set(ByVal value As Short)
            m_intLeft = value
        End Set
    End Property

    Private m_intLeft As Short
    ''' <summary>
    ''' the left position of the object on screen on form load (when the form expands, we move objects right by the expanded width)
    ''' </summary>
    Public Property LeftOrigin As Short
        Get
            Return m_intLeftOrigin
        End Get
        Set(ByVal value As Short)
            m_intLeftOrigin = value
        End Set
    End Property

    Private m_intLeftOrigin As Short

    ''' <summary>
    ''' the top position of the object on screen
    ''' </summary>
    Public Property Top As Short
        Get
            Return m_intTop
        End Get
        Set(ByVal value As Short)
            m_intTop = value
        End Set
    End Property

    Private m_intTop As Short

    ''' <summary>
    ''' width of object
    ''' </summary>
    Public Property Width As Short
        Get
            Return m_intWidth
        End Get
        Set(ByVal value As Short)
            m_intWidth = value
        End Set
    End Property

    Private m_intWidth As Short

    ''' <summary>
    ''' Height of the object
    ''' </summary>
    Public Property Height As Short
        Get
            Return m_intHeight
        End Get
        Set(ByVal value As Short)
            m_intHeight = value
        End Set
    End Property

    Private m_intHeight As Short

    ''' <summary>
    ''' The background color of the object
    ''' </summary>
    Public Property BackColor As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Color)
            m_BackColor = value
        End Set
    End Property

    Private m_BackColor As Color = Color.AliceBlue

    Private m_BorderColor As Color = Color.DarkBlue

    ''' <summary>
    ''' The font color of the object
    ''' </summary>
    Public Property ForeColor As Color
        Get
            Return m_ForeColor
        End Get
        Set(ByVal value As Color)
            m_ForeColor = value
        End Set
    End Property

    Private m_ForeColor As Color = Color.Black

    ''' <summary>
    ''' shows/hides this object
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return m_blnVisible
        End Get
        Set(ByVal value As Boolean)
            m_blnVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Visible and Enabled both start True, so a new object is visible and enabled until a caller
    ''' changes them.
    ''' </summary>
    Private m_blnVisible As Boolean = True

    ''' <summary>
    ''' is this object enabled
    ''' </summary>
    Public Property Enabled As Boolean
        Get
            Return m_blnEnabled
        End Get
        Set(ByVal value As Boolean)
            m_blnEnabled = value
        End Set
    End Property

    Private m_blnEnabled As Boolean = True

    ''' <summary>
    ''' Gets or sets the current font size of the object
    ''' </summary>
    Public Property FontSize As Short
        Get
            Return m_intFontSize
        End Get
        Set(ByVal value As Short)
            m_intFontSize = value
        End Set
    End Property

    ''' <summary>
    ''' ChartKC builds its fonts at fixed pixel sizes and does not read this value.
    ''' </summary>
    Private m_intFontSize As Short = 11

    ''' <summary>
    ''' The object itself, so a control built in a With New block can be added to a collection.
    ''' </summary>
    Public ReadOnly Property Self As BasicInherit
        Get
            Return Me
        End Get
    End Property

End Class
