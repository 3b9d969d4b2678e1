Imports GearTrax.OrderedPropertyGrid

''' <summary>
''' Flags choosing which ACME screw thread values go into the CAD annotation note (saved as AnnotationACME.dat).
''' </summary>
<Serializable, TypeConverter(GetType(PropertySorter))> Public Class AnnotationACME
    ''' <summary>
    ''' Every one of the twelve flags starts True, so a fresh instance selects all items and
    ''' CreateAnnotationString emits twelve lines until some are switched off.
    ''' </summary>
    Private m_blnACMEStandard As Boolean = True
    Private m_blnACMEClass As Boolean = True
    Private m_blnHandDirection As Boolean = True
    Private m_blnPitch As Boolean = True
    Private m_blnNumberofStarts As Boolean = True
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnScrewOutsideDiameter As Boolean = True
    Private m_blnNutInsideDiameter As Boolean = True
    Private m_blnBasicThreadHeight As Boolean = True
    Private m_blnAngleofThread As Boolean = True
    Private m_blnLengthScrew As Boolean = True
    ''' <summary>
    ''' Field order here, property order and line order in CreateAnnotationString all match; adding
    ''' an item needs a field, a property with its own PropertyOrder, and a matching line in
    ''' CreateAnnotationString.
    ''' </summary>
    Private m_blnLengthNut As Boolean = True

    ''' <summary>
    ''' PropertyOrder values rise in steps of 10, from 0 here to 110 on Length_Nut, in the same
    ''' sequence CreateAnnotationString writes its lines; the class's TypeConverter is
    ''' PropertySorter from the imported OrderedPropertyGrid namespace, and every property shares
    ''' one category and description.
    ''' </summary>
    <Category("a ACME"), PropertyOrder(0), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property ACME_Standard() As Boolean
        Get
            ' Each property is a bare get/set on its field with no validation or change
            ' notification; a change shows up only in the next CreateAnnotationString result.
            Return m_blnACMEStandard
        End Get
        Set(ByVal value As Boolean)
            m_blnACMEStandard = value
        End Set
    End Property

    ''' <summary>
    ''' The gap of 10 between orders leaves room to place a new item between existing ones without
    ''' renumbering.
    ''' </summary>
    <Category("a ACME"), PropertyOrder(10), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property ACME_Class() As Boolean
        Get
            Return m_blnACMEClass
        End Get
        Set(ByVal value As Boolean)
            m_blnACMEClass = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(20), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Hand_Direction() As Boolean
        Get
            Return m_blnHandDirection
        End Get
        Set(ByVal value As Boolean)
            m_blnHandDirection = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(30), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch() As Boolean
        Get
            Return m_blnPitch
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(40), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Starts() As Boolean
        Get
            Return m_blnNumberofStarts
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberofStarts = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(50), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(60), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Screw_Outside_Diameter() As Boolean
        Get
            Return m_blnScrewOutsideDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnScrewOutsideDiameter = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(70), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Nut_Inside_Diameter() As Boolean
        Get
            Return m_blnNutInsideDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnNutInsideDiameter = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(80), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Basic_Thread_Height() As Boolean
        Get
            Return m_blnBasicThreadHeight
        End Get
        Set(ByVal value As Boolean)
            m_blnBasicThreadHeight = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(90), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Angle_of_Thread() As Boolean
        Get
            Return m_blnAngleofThread
        End Get
        Set(ByVal value As Boolean)
            m_blnAngleofThread = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(100), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Length_Screw() As Boolean
        Get
            Return m_blnLengthScrew
        End Get
        Set(ByVal value As Boolean)
            m_blnLengthScrew = value
        End Set
    End Property

    <Category("a ACME"), PropertyOrder(110), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Length_Nut() As Boolean
        Get
            Return m_blnLengthNut
        End Get
        Set(ByVal value As Boolean)
            m_blnLengthNut = value
        End Set
    End Property

    ''' <summary>
    ''' One line per selected item: the label padded to 25 characters, strHeader, then the quoted name of
    ''' the custom property CadRoutines writes for the part. Empty when nothing is selected.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        ' The result only grows by concatenation, so with all twelve flags False it comes back as
        ' the empty string.
        Dim strOutput As String = ""
        ' 25 exceeds the longest label, "Screw Outside Diameter:" at 23 characters, so every label
        ' is padded and strHeader starts in the same column on each line; PadRight never trims, so
        ' a label longer than 25 would push its header to the right instead.
        Dim shtLabelLength As Short = 25

        ' Padding is applied inside the CadCase argument, so CadCase receives the trailing spaces,
        ' while strHeader and the quoted name are appended after it. The tripled quotes yield one
        ' literal quote on each side. Example: Pitch gives "Pitch:" plus 19 spaces, then
        ' strHeader, then Pitch in quotes, then CRLF.
        If ACME_Standard Then strOutput &= Default1.CadCase("ACME Standard:".PadRight(shtLabelLength)) & strHeader & """ACME Standard""" & vbCrLf
        ' Each If stands alone, so any mix of flags is accepted and the chosen lines always keep
        ' this fixed order.
        If ACME_Class Then strOutput &= Default1.CadCase("ACME Class:".PadRight(shtLabelLength)) & strHeader & """ACME Class""" & vbCrLf
        If Hand_Direction Then strOutput &= Default1.CadCase("Hand Direction:".PadRight(shtLabelLength)) & strHeader & """Hand Direction""" & vbCrLf
        If Pitch Then strOutput &= Default1.CadCase("Pitch:".PadRight(shtLabelLength)) & strHeader & """Pitch""" & vbCrLf
        If Number_of_Starts Then strOutput &= Default1.CadCase("Number of Starts:".PadRight(shtLabelLength)) & strHeader & """Number of Starts""" & vbCrLf
        If Pitch_Diameter Then strOutput &= Default1.CadCase("Pitch Diameter:".PadRight(shtLabelLength)) & strHeader & """Pitch Diameter""" & vbCrLf
        If Screw_Outside_Diameter Then strOutput &= Default1.CadCase("Screw Outside Diameter:".PadRight(shtLabelLength)) & strHeader & """Screw Outside Diameter""" & vbCrLf
        If Nut_Inside_Diameter Then strOutput &= Default1.CadCase("Nut Inside Diameter:".PadRight(shtLabelLength)) & strHeader & """Nut Inside Diameter""" & vbCrLf
        If Basic_Thread_Height Then strOutput &= Default1.CadCase("Basic Thread Height:".PadRight(shtLabelLength)) & strHeader & """Basic Thread Height""" & vbCrLf
        If Angle_of_Thread Then strOutput &= Default1.CadCase("Angle of Thread:".PadRight(shtLabelLength)) & strHeader & """Angle of Thread""" & vbCrLf
        If Length_Screw Then strOutput &= Default1.CadCase("Length Screw:".PadRight(shtLabelLength)) & strHeader & """Length Screw""" & vbCrLf
        ' Every line, including the last, ends with vbCrLf, so non-empty output always ends in a
        ' line break.
        If Length_Nut Then strOutput &= Default1.CadCase("Length Nut:".PadRight(shtLabelLength)) & strHeader & """Length Nut""" & vbCrLf

        Return strOutput
    End Function
End Class
