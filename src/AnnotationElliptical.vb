' Holds fifteen on/off switches, edited in a property grid, that choose which named values
' (Diametral Pitch, Module, Backlash and so on) go into a CAD note, and turns them into that
' note's text. Each switch carries a Category, a PropertyOrder number and a Description attribute
' for the grid. CreateAnnotationString reads the switches in a fixed order and writes one line for
' each switch that is on. Fourteen switches keep their state in a Boolean field that starts True.
' Number_of_Lobes instead keeps it in the first slot of a Double array and starts off. The
' switches can be set in any order before the note is built.
Imports System.ComponentModel

''' <summary>
''' Marked Serializable, so every Boolean field and the m_blnStream array go into a serialized copy.
''' The TypeConverter attribute hands the class to the PropertySorter converter whenever a property
''' grid asks for its properties.
''' </summary>
<Serializable, TypeConverter(GetType(GearTrax.OrderedPropertyGrid.PropertySorter))> Public Class AnnotationElliptical
    Dim m_blnDiametralPitch As Boolean = True
    ''' <summary>
    ''' PropertyOrder numbers do not follow declaration order. Number_of_Teeth (21), Number_of_Lobes
    ''' (22) and Thickness (23) are declared after Minor_Pitch_Radius (27), but their numbers fall
    ''' between Pitch_Curve_Length (20) and Major_Outside_Radius (24). Every number in the class is
    ''' distinct.
    ''' </summary>
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(0), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diametral_Pitch() As Boolean
        Get
            Return m_blnDiametralPitch
        End Get
        Set(ByVal Value As Boolean)
            m_blnDiametralPitch = Value
        End Set
    End Property

    Dim m_blnModule As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(10), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Module_() As Boolean
        Get
            Return m_blnModule
        End Get
        Set(ByVal Value As Boolean)
            m_blnModule = Value
        End Set
    End Property

    Dim m_blnCircularPitch As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(12), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Circular_Pitch() As Boolean
        Get
            Return m_blnCircularPitch
        End Get
        Set(ByVal Value As Boolean)
            m_blnCircularPitch = Value
        End Set
    End Property

    Dim m_blnPitchCurveLength As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(20), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Curve_Length() As Boolean
        Get
            Return m_blnPitchCurveLength
        End Get
        Set(ByVal Value As Boolean)
            m_blnPitchCurveLength = Value
        End Set
    End Property

    Dim m_blnMajorOutsideRadius As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(24), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Major_Outside_Radius() As Boolean
        Get
            Return m_blnMajorOutsideRadius
        End Get
        Set(ByVal Value As Boolean)
            m_blnMajorOutsideRadius = Value
        End Set
    End Property

    Dim m_blnMinorOutsideRadius As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(25), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Minor_Outside_Radius() As Boolean
        Get
            Return m_blnMinorOutsideRadius
        End Get
        Set(ByVal Value As Boolean)
            m_blnMinorOutsideRadius = Value
        End Set
    End Property

    Dim m_blnMajorPitchRadius As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(26), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Major_Pitch_Radius() As Boolean
        Get
            Return m_blnMajorPitchRadius
        End Get
        Set(ByVal Value As Boolean)
            m_blnMajorPitchRadius = Value
        End Set
    End Property

    Dim m_blnMinorPitchRadius As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(27), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Minor_Pitch_Radius() As Boolean
        Get
            Return m_blnMinorPitchRadius
        End Get
        Set(ByVal Value As Boolean)
            m_blnMinorPitchRadius = Value
        End Set
    End Property

    Dim m_blnNumberofTeeth As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(21), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(ByVal Value As Boolean)
            m_blnNumberofTeeth = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other switches, this one has no Boolean field of its own. It reads and writes
    ''' m_blnStream(0), which starts at 0, so this switch starts off while all the others start on.
    ''' </summary>
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(22), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Lobes() As Boolean
        Get
            ' Any non-zero slot value reads as True; only exactly 0 reads as False.
            Return If(m_blnStream(0) = 0, False, True)
        End Get
        Set(ByVal Value As Boolean)
            ' In Visual Basic CInt(True) is -1 and CInt(False) is 0, so turning the switch on
            ' stores -1.0 in the slot and turning it off stores 0.0.
            m_blnStream(0) = CInt(Value)
        End Set
    End Property

    Dim m_blnThickness As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(23), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Thickness() As Boolean
        Get
            Return m_blnThickness
        End Get
        Set(ByVal Value As Boolean)
            m_blnThickness = Value
        End Set
    End Property

    Dim m_blnCoefficientAddendum As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(28), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Coefficient_Addendum() As Boolean
        Get
            Return m_blnCoefficientAddendum
        End Get
        Set(ByVal Value As Boolean)
            m_blnCoefficientAddendum = Value
        End Set
    End Property

    Dim m_blnCoefficientClearance As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(29), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Coefficient_Clearance() As Boolean
        Get
            Return m_blnCoefficientClearance
        End Get
        Set(ByVal Value As Boolean)
            m_blnCoefficientClearance = Value
        End Set
    End Property

    Dim m_blnBacklash As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(30), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Backlash() As Boolean
        Get
            Return m_blnBacklash
        End Get
        Set(ByVal Value As Boolean)
            m_blnBacklash = Value
        End Set
    End Property

    Dim m_blnPressureAngle As Boolean = True
    <Category("a Elliptical"), OrderedPropertyGrid.PropertyOrder(31), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pressure_Angle() As Boolean
        Get
            Return m_blnPressureAngle
        End Get
        Set(ByVal Value As Boolean)
            m_blnPressureAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Eleven Doubles, indexes 0 to 10; this class reads and writes only index 0, as the
    ''' Number_of_Lobes switch. The array is created when the object is constructed, before any
    ''' property is used.
    ''' </summary>
    Dim m_blnStream(10) As Double
    ''' <summary>
    ''' Builds the note by appending one line for each switch that is on: a label padded to
    ''' shtLength characters and passed through Default1.CadCase, then strHeader, then the item name
    ''' in double quotes, then CR LF. Lines follow the If order below, not the PropertyOrder
    ''' numbers, so Number_of_Teeth comes after Minor_Pitch_Radius in the note.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        Dim strNote As String = "", strLines As String = ""
        ' Label column width. The longest label, "Clearance Coefficient:", is 22 characters, so
        ' every label gets padded; PadRight would never shorten a longer label.
        Dim shtLength As Short = 25
        ' Example: with strHeader = H, the 16-character label "Diametral Pitch:" gets 9 spaces to
        ' reach 25 and goes through Default1.CadCase. It is then followed by H, a double quote,
        ' Diametral Pitch, a double quote and CR LF.
        If Diametral_Pitch Then strNote &= Default1.CadCase("Diametral Pitch:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Diametral Pitch" & Chr(34)) & vbCrLf
        If Module_ Then strNote &= Default1.CadCase("Module:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Module" & Chr(34)) & vbCrLf
        If Circular_Pitch Then strNote &= Default1.CadCase("Circular Pitch:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Circular Pitch" & Chr(34)) & vbCrLf
        If Pitch_Curve_Length Then strNote &= Default1.CadCase("Pitch Curve Length:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Pitch Curve Length" & Chr(34)) & vbCrLf
        If Major_Outside_Radius Then strNote &= Default1.CadCase("Major Outside Radius:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Major Outside Radius" & Chr(34)) & vbCrLf
        If Minor_Outside_Radius Then strNote &= Default1.CadCase("Minor Outside Radius:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Minor Outside Radius" & Chr(34)) & vbCrLf
        If Major_Pitch_Radius Then strNote &= Default1.CadCase("Major Pitch Radius:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Major Pitch Radius" & Chr(34)) & vbCrLf
        If Minor_Pitch_Radius Then strNote &= Default1.CadCase("Minor Pitch Radius:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Minor Pitch Radius" & Chr(34)) & vbCrLf
        If Number_of_Teeth Then strNote &= Default1.CadCase("Number of Teeth:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Number of Teeth" & Chr(34)) & vbCrLf
        If Number_of_Lobes Then strNote &= Default1.CadCase("Number of Lobes:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Number of Lobes" & Chr(34)) & vbCrLf
        If Thickness Then strNote &= Default1.CadCase("Thickness:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Thickness" & Chr(34)) & vbCrLf
        ' On this line and the next, the label and quoted name put Coefficient last (Addendum
        ' Coefficient), the reverse of the property name. Searching the note text for the property
        ' name will therefore not find these lines.
        If Coefficient_Addendum Then strNote &= Default1.CadCase("Addendum Coefficient:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Addendum Coefficient" & Chr(34)) & vbCrLf
        If Coefficient_Clearance Then strNote &= Default1.CadCase("Clearance Coefficient:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Clearance Coefficient" & Chr(34)) & vbCrLf
        If Backlash Then strNote &= Default1.CadCase("Backlash:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Backlash" & Chr(34)) & vbCrLf
        If Pressure_Angle Then strNote &= Default1.CadCase("Pressure Angle:".PadRight(shtLength)) & CStr(strHeader & Chr(34) & "Pressure Angle" & Chr(34)) & vbCrLf

        ' With every switch off the result is an empty string; otherwise the result ends with the
        ' CR LF of its last line.
        Return strNote
    End Function

End Class
