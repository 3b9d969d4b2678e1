Imports GearTrax.OrderedPropertyGrid

''' <summary>
''' Flags choosing which gear belt pulley values go into the CAD annotation note (saved as AnnotationGearBelt.dat).
''' </summary>
<Serializable, TypeConverter(GetType(PropertySorter))> Public Class AnnotationGearBelt
    ''' <summary>
    ''' All five flags start True, so a new instance lists every item and CreateAnnotationString
    ''' returns five lines.
    ''' </summary>
    Private m_blnBeltPitch As Boolean = True
    Private m_blnBeltWidth As Boolean = True
    Private m_blnNumberofTeeth As Boolean = True
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnFlanged As Boolean = True

    ''' <summary>
    ''' PropertyOrder runs from 0 to 40 in steps of 10, the same order in which
    ''' CreateAnnotationString writes its lines; each property is a bare field accessor with no
    ''' validation.
    ''' </summary>
    <Category("a Gear Belt"), PropertyOrder(0), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Belt_Pitch() As Boolean
        Get
            Return m_blnBeltPitch
        End Get
        Set(ByVal value As Boolean)
            m_blnBeltPitch = value
        End Set
    End Property

    <Category("a Gear Belt"), PropertyOrder(10), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Belt_Width() As Boolean
        Get
            Return m_blnBeltWidth
        End Get
        Set(ByVal value As Boolean)
            m_blnBeltWidth = value
        End Set
    End Property

    <Category("a Gear Belt"), PropertyOrder(20), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberofTeeth = value
        End Set
    End Property

    <Category("a Gear Belt"), PropertyOrder(30), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    <Category("a Gear Belt"), PropertyOrder(40), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Flanged() As Boolean
        Get
            Return m_blnFlanged
        End Get
        Set(ByVal value As Boolean)
            m_blnFlanged = value
        End Set
    End Property

    ''' <summary>
    ''' One line per selected item: the label padded to 20 characters, strHeader, then the quoted name of
    ''' the custom property CadRoutines writes for the part. Empty when nothing is selected.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        ' The result stays empty when all five flags are False, since each line is added only
        ' under its own flag.
        Dim strOutput As String = ""
        ' 20 covers the longest label, "Number of Teeth:" at 16 characters, so strHeader lines up
        ' in one column; this width differs from the 25 used for ACME.
        Dim shtLabelLength As Short = 20

        ' Padding happens inside the CadCase argument, so the trailing spaces pass through
        ' CadCase, while strHeader and the quoted name are appended after it.
        If Belt_Pitch Then strOutput &= Default1.CadCase("Belt Pitch:".PadRight(shtLabelLength)) & strHeader & """Belt Pitch""" & vbCrLf
        If Belt_Width Then strOutput &= Default1.CadCase("Belt Width:".PadRight(shtLabelLength)) & strHeader & """Belt Width""" & vbCrLf
        If Number_of_Teeth Then strOutput &= Default1.CadCase("Number of Teeth:".PadRight(shtLabelLength)) & strHeader & """Number of Teeth""" & vbCrLf
        If Pitch_Diameter Then strOutput &= Default1.CadCase("Pitch Diameter:".PadRight(shtLabelLength)) & strHeader & """Pitch Diameter""" & vbCrLf
        ' Example: "Flanged:" is 8 characters and gains 12 spaces; like every line it ends in
        ' vbCrLf, so non-empty output ends with a line break.
        If Flanged Then strOutput &= Default1.CadCase("Flanged:".PadRight(shtLabelLength)) & strHeader & """Flanged""" & vbCrLf

        Return strOutput
    End Function
End Class
