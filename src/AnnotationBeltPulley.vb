''' <summary>
''' Holds five Boolean selections that decide which belt-pulley items go into a CAD annotation, and
''' exposes them as designer-visible options under the "Annotation Selector" category.
''' CreateAnnotationString reads the five properties in a fixed order and emits one text line per
''' enabled item, so the properties must be set before it is called for them to shape the output.
''' The Serializable attribute allows an instance's field values to be serialized.
''' </summary>
<Serializable()> _
Public Class AnnotationBeltPulley
    ''' <summary>
    ''' All five selection flags start as True, so a new instance annotates every item until a
    ''' caller turns some off.
    ''' </summary>
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnPulleyOD As Boolean = True
    Private m_blnNumberofGrooves As Boolean = True
    Private m_blnBeltSection As Boolean = True
    Private m_blnDeepGroove As Boolean = True

    Private m_blnAlpha As Boolean = True
    Private m_blnBeta As Boolean = True
    Private m_blnGamma As Boolean = True
    Private m_blnDelta As Boolean = True
    Private m_blnEpsilon As Boolean = True
    Private m_blnZeta As Boolean = True
    Private m_blnEta As Boolean = True
    Private m_blnTheta As Boolean = True

    ''' <summary>
    ''' Designer tools such as a PropertyGrid read the Category and Description attributes, which
    ''' list all five flags under one heading with the same description.
    ''' </summary>
    <System.ComponentModel.Category("Annotation Selector"), _
    System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    Public Property Number_of_Grooves() As Boolean
        Get
            Return m_blnNumberofGrooves
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberofGrooves = value
        End Set
    End Property

    <System.ComponentModel.Category("Annotation Selector"), _
    System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    Public Property Belt_Section() As Boolean
        Get
            Return m_blnBeltSection
        End Get
        Set(ByVal value As Boolean)
            m_blnBeltSection = value
        End Set
    End Property

    <System.ComponentModel.Category("Annotation Selector"), _
    System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    Public Property Deep_Groove() As Boolean
        Get
            Return m_blnDeepGroove
        End Get
        Set(ByVal value As Boolean)
            m_blnDeepGroove = value
        End Set
    End Property

    <System.ComponentModel.Category("Annotation Selector"), _
    System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    <System.ComponentModel.Category("Annotation Selector"), _
    System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    Public Property Pulley_OD() As Boolean
        Get
            Return m_blnPulleyOD
        End Get
        Set(ByVal value As Boolean)
            m_blnPulleyOD = value
        End Set
    End Property

    ''' <summary>
    ''' Appends one line per enabled flag, so the result is an empty string when every flag is
    ''' False.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        Dim strOutput As String = ""
        Dim strData As String = ""
        ' Labels are padded to 20 characters so the text after them lines up; for example "Pulley
        ' OD:" has 10 characters and gets 10 trailing spaces.
        Dim shtLabelLength As Short = 20

        If Pitch_Diameter Then
            ' Each line holds the CadCase result of the padded label, then strHeader, then the
            ' item name inside literal double quotes (the doubled quotes escape them), ending in
            ' CRLF. The order of these If blocks sets the order of the lines.
            strOutput += (CadCase("Pitch Diameter:".PadRight(shtLabelLength)) + strHeader + """Pitch Diameter""" + vbCrLf)
        End If

        If Pulley_OD Then
            strOutput += (CadCase("Pulley OD:".PadRight(shtLabelLength)) + strHeader + """Pulley OD""" + vbCrLf)
        End If

        If Number_of_Grooves Then
            strOutput += (CadCase("Number of Grooves:".PadRight(shtLabelLength)) + strHeader + """Number of Grooves""" + vbCrLf)
        End If

        If Belt_Section Then
            strOutput += (CadCase("Belt Section:".PadRight(shtLabelLength)) + strHeader + """Belt Section""" + vbCrLf)
        End If

        If Deep_Groove Then
            strOutput += (CadCase("Deep Groove:".PadRight(shtLabelLength)) + strHeader + """Deep Groove""" + vbCrLf)
        End If

        Return strOutput

    End Function
End Class
