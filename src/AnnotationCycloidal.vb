' Holds a set of on/off switches, one per cycloidal drive item, and turns the switches that are on
' into multi-line annotation text for a CAD document. Each property carries a Category, a
' PropertyOrder value and a Description for display, and the class names PropertySorter as its
' TypeConverter. CreateAnnotationString reads the properties and writes one line for each enabled
' item. Each line holds a padded label, the caller's header and the item's name in quotes. The
' class is Serializable, so these fields make up its serialized state.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid
<Serializable(), TypeConverter(GetType(PropertySorter))>
Public Class AnnotationCycloidal
    ''' <summary>
    ''' Every switch starts True, so a new instance includes all nine items in the annotation until
    ''' a caller turns some off.
    ''' </summary>
    Private m_blnTangency As Boolean = True
    Private m_blnNumberOfLobes As Boolean = True
    Private m_blnRatio As Boolean = True
    Private m_blnEccentricRadius As Boolean = True
    Private m_blnPinDiameter As Boolean = True
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnThickness As Boolean = True
    Private m_blnr1 As Boolean = True
    Private m_blnr2 As Boolean = True
    Private m_blnStream(10) As Boolean

    <Category("a Cycloidal"),
        PropertyOrder(0),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Tangency() As Boolean
        Get
            Return m_blnTangency
        End Get
        Set(ByVal value As Boolean)
            m_blnTangency = value
        End Set
    End Property

    ''' <summary>
    ''' The text written for this switch is "Lobes", not the property name, and the same holds for
    ''' the label.
    ''' </summary>
    <Category("a Cycloidal"),
        PropertyOrder(10),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property [Number_of_Lobes]() As Boolean
        Get
            Return m_blnNumberOfLobes
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberOfLobes = value
        End Set
    End Property

    <Category("a Cycloidal"),
        PropertyOrder(12),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Ratio() As Boolean
        Get
            Return m_blnRatio
        End Get
        Set(ByVal value As Boolean)
            m_blnRatio = value
        End Set
    End Property

    <Category("a Cycloidal"),
        PropertyOrder(20),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property [Eccentric_Radius]() As Boolean
        Get
            Return m_blnEccentricRadius
        End Get
        Set(ByVal value As Boolean)
            m_blnEccentricRadius = value
        End Set
    End Property

    <Category("a Cycloidal"),
        PropertyOrder(22),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property [Pin_Diameter]() As Boolean
        Get
            Return m_blnPinDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPinDiameter = value
        End Set
    End Property

    <Category("a Cycloidal"),
        PropertyOrder(23),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property [Pitch_Diameter]() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    <Category("a Cycloidal"),
        PropertyOrder(27),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property [Thickness]() As Boolean
        Get
            Return m_blnThickness
        End Get
        Set(ByVal value As Boolean)
            m_blnThickness = value
        End Set
    End Property

    ''' <summary>
    ''' PropertyOrder values do not follow declaration order: r1 (21) sits between Eccentric_Radius
    ''' (20) and Pin_Diameter (22), and r2 (24) between Pitch_Diameter (23) and Thickness (27).
    ''' </summary>
    <Category("a Cycloidal"),
        PropertyOrder(21),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property [r1]() As Boolean
        Get
            Return m_blnr1
        End Get
        Set(ByVal value As Boolean)
            m_blnr1 = value
        End Set
    End Property

    <Category("a Cycloidal"),
        PropertyOrder(24),
        Description("Sets which items will be used during annotating a CAD document.")>
    Public Property [r2]() As Boolean
        Get
            Return m_blnr2
        End Get
        Set(ByVal value As Boolean)
            m_blnr2 = value
        End Set
    End Property

    ''' <summary>
    ''' Lines come out in a fixed sequence: Eccentric Radius, Lobes, Ratio, Pin Diameter, Pitch
    ''' Diameter, r1, r2, Thickness, Tangency. This sequence does not depend on PropertyOrder. If
    ''' every switch is False, the result is an empty string.
    ''' </summary>
    Function CreateAnnotationString(ByVal strHeader As String) As String
        '***********************************************************************************************************************
        'CreateAnnotationString
        '***********************************************************************************************************************
        Dim strReturn As String = ""
        Dim strLines As String = ""
        Dim intJustify As Int16

        ' PadRight pads each label with spaces to 25 characters before it goes to
        ' Default1.CadCase. For example, "Ratio:" (6 characters) gets 19 spaces. The longest
        ' label, "Eccentric Radius:", has 17 characters, so no label here is cut or left longer
        ' than 25. PadRight never truncates, so a label over 25 characters would stay unpadded.
        intJustify = 25
        ' The tripled quotes in the literal put real double-quote characters around the item name.
        ' With only Ratio on and header H, the result is the padded "Ratio:" from CadCase, then H,
        ' then "Ratio" in quotes and a newline.
        If Eccentric_Radius = True Then strReturn = strReturn & Default1.CadCase("Eccentric Radius:".PadRight(intJustify)) & strHeader & """Eccentric Radius""" & vbNewLine
        If Number_of_Lobes = True Then strReturn = strReturn & Default1.CadCase("Lobes:".PadRight(intJustify)) & strHeader & """Lobes""" & vbNewLine
        If Ratio = True Then strReturn = strReturn & Default1.CadCase("Ratio:".PadRight(intJustify)) & strHeader & """Ratio""" & vbNewLine
        If Pin_Diameter = True Then strReturn = strReturn & Default1.CadCase("Pin Diameter:".PadRight(intJustify)) & strHeader & """Pin Diameter""" & vbNewLine
        If Pitch_Diameter = True Then strReturn = strReturn & Default1.CadCase("Pitch Diameter:".PadRight(intJustify)) & strHeader & """Pitch Diameter""" & vbNewLine
        If r1 = True Then strReturn = strReturn & Default1.CadCase("r1:".PadRight(intJustify)) & strHeader & """r1""" & vbNewLine
        If r2 = True Then strReturn = strReturn & Default1.CadCase("r2:".PadRight(intJustify)) & strHeader & """r2""" & vbNewLine
        If Thickness = True Then strReturn = strReturn & Default1.CadCase("Thickness:".PadRight(intJustify)) & strHeader & """Thickness""" & vbNewLine

        ' Tangency is written last, even though its PropertyOrder of 0 is the lowest.
        If Tangency = True Then strReturn = strReturn & Default1.CadCase("Tangency:".PadRight(intJustify)) & strHeader & """Tangency""" & vbNewLine
        ' Each enabled line ends with vbNewLine, so a non-empty result always ends in a trailing
        ' line break.
        Return strReturn

    End Function
End Class
