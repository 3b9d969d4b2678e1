' Holds Boolean switches, edited in a property grid, that decide which labelled lines
' CreateAnnotationStringEXT writes into a text block for annotating a CAD document. Each switch
' that is on appends one or more lines, and each line is a label padded to 37 characters and
' passed through Default1.CadCase, then strHeader, then a field name in double quotes, then a
' CRLF. The myLegacy argument picks a second set of quoted names, changes how many lines some
' switches produce, and drops some groups entirely. The order of the output lines is fixed by the
' method's code, not by the PropertyOrder values used in the grid.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid
Imports System.Reflection


''' <summary>
''' PropertySorter, from OrderedPropertyGrid, works with the PropertyOrder attribute on each
''' property. The letter prefixes on the category names ("a", "c", "e", "g", "h", "j") put the
''' categories in that letter order when the grid sorts them by name. Every field is a Boolean, so
''' serialization stores each flag as it stands.
''' </summary>
<Serializable(), TypeConverter(GetType(PropertySorter))>
Public Class AnnotationSplineExternal

    ''' <summary>
    ''' The constructor does nothing, so every default comes from the field initializers below: most
    ''' switches start True, and the standard-specific ones start False.
    ''' </summary>
    Public Sub New()

    End Sub

    Private m_blnDiameterForm As Boolean = True
    Private m_blnDiameterMinor As Boolean = True
    Private m_blnToothThicknessEffectiveMinimum As Boolean = True
    Private m_blnToothThicknessEffectiveMaximum As Boolean = True
    Private m_blnToothThicknessActualMinimum As Boolean = True
    Private m_blnToothThicknessActualMaximum As Boolean = True
    Private m_blnQualityClass As Boolean = True


    ''' <summary>
    ''' Stores the Designation switch. The field names in this class do not match their property
    ''' names, so find each field's meaning through the property that returns it.
    ''' </summary>
    Private m_blnTheta As Boolean = True
    ''' <summary>
    ''' PropertyOrder 400 to 402 keep the three "a Standard" items in declaration order in the grid.
    ''' </summary>
    <System.ComponentModel.Category("a Standard"), OrderedPropertyGrid.PropertyOrder(400), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Designation() As Boolean
        Get
            Return m_blnTheta
        End Get
        Set(Value As Boolean)
            m_blnTheta = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the Standard switch. It controls both the Standard line and the Root and Fit line in
    ''' the output.
    ''' </summary>
    Private m_blnTypeofFit As Boolean = True
    <System.ComponentModel.Category("a Standard"), OrderedPropertyGrid.PropertyOrder(401), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Standard() As Boolean
        Get
            Return m_blnTypeofFit
        End Get
        Set(Value As Boolean)
            m_blnTypeofFit = Value
        End Set
    End Property

    Private m_blnDelta As Boolean = False
    <System.ComponentModel.Category("a Standard"), OrderedPropertyGrid.PropertyOrder(402), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Manufacturing_Method_DIN() As Boolean
        Get
            Return m_blnDelta
        End Get
        Set(Value As Boolean)
            m_blnDelta = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the Pitch_Diametral switch. In both modes it yields two lines, for the regular and
    ''' the stub diametral pitch.
    ''' </summary>
    Private m_blnPitchDiametral As Boolean = True
    <System.ComponentModel.Category("c Pitch"), OrderedPropertyGrid.PropertyOrder(410), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Diametral() As Boolean
        Get
            Return m_blnPitchDiametral
        End Get
        Set(Value As Boolean)
            m_blnPitchDiametral = Value
        End Set
    End Property

    Private m_blnAlpha As Boolean = True
    ''' <summary>
    ''' Order 413 puts Pitch_Circular after Module_ (412) in the grid, although the method writes
    ''' the circular-pitch line before the module line.
    ''' </summary>
    <System.ComponentModel.Category("c Pitch"), OrderedPropertyGrid.PropertyOrder(413), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Circular() As Boolean
        Get
            Return m_blnAlpha
        End Get
        Set(Value As Boolean)
            m_blnAlpha = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the Module_ switch. The trailing underscore is needed because Module is a Visual
    ''' Basic keyword.
    ''' </summary>
    Private m_blnGamma As Boolean = True
    <System.ComponentModel.Category("c Pitch"), OrderedPropertyGrid.PropertyOrder(412), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Module_() As Boolean
        Get
            Return m_blnGamma
        End Get
        Set(Value As Boolean)
            m_blnGamma = Value
        End Set
    End Property

    ''' <summary>
    ''' The three tolerance-standard switches default to False, so a new instance writes no
    ''' tolerance lines until one is turned on.
    ''' </summary>
    Private m_blnEta As Boolean = False
    ''' <summary>
    ''' Order 472 puts JIS last in the tolerance group, after AGMA (470) and DIN (471), which
    ''' matches the order the method writes them.
    ''' </summary>
    <System.ComponentModel.Category("j Tolerances"), OrderedPropertyGrid.PropertyOrder(472), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property JIS_Standard() As Boolean
        Get
            Return m_blnEta
        End Get
        Set(Value As Boolean)
            m_blnEta = Value
        End Set
    End Property

    Private m_blnZeta As Boolean = False
    <System.ComponentModel.Category("j Tolerances"), OrderedPropertyGrid.PropertyOrder(471), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property DIN_Standard() As Boolean
        Get
            Return m_blnZeta
        End Get
        Set(Value As Boolean)
            m_blnZeta = Value
        End Set
    End Property

    Private m_blnEpsilon As Boolean = False
    ''' <summary>
    ''' AGMA_Standard is the only tolerance switch read in legacy mode, where it writes a single
    ''' Quality Class line.
    ''' </summary>
    <System.ComponentModel.Category("j Tolerances"), OrderedPropertyGrid.PropertyOrder(470), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property AGMA_Standard() As Boolean
        Get
            Return m_blnEpsilon
        End Get
        Set(Value As Boolean)
            m_blnEpsilon = Value
        End Set
    End Property

    Private m_blnNumberofTeeth As Boolean = True
    <System.ComponentModel.Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(420), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(Value As Boolean)
            m_blnNumberofTeeth = Value
        End Set
    End Property

    Private m_blnPressureAngle As Boolean = True
    <System.ComponentModel.Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(421), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pressure_Angle() As Boolean
        Get
            Return m_blnPressureAngle
        End Get
        Set(Value As Boolean)
            m_blnPressureAngle = Value
        End Set
    End Property


    ''' <summary>
    ''' Order 423 skips 422, so this item follows Pressure_Angle (421) in the grid with a gap in the
    ''' numbering.
    ''' </summary>
    Private m_blnDiameterPitchRef As Boolean = True
    <System.ComponentModel.Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(423), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diameter_Pitch() As Boolean
        Get
            Return m_blnDiameterPitchRef
        End Get
        Set(Value As Boolean)
            m_blnDiameterPitchRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Diameter_Base also controls the true-involute-form diameter line, so it yields two lines in
    ''' either mode.
    ''' </summary>
    Private m_blnDiameterBaseRef As Boolean = True
    <System.ComponentModel.Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(430), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diameter_Base() As Boolean
        Get
            Return m_blnDiameterBaseRef
        End Get
        Set(Value As Boolean)
            m_blnDiameterBaseRef = Value
        End Set
    End Property

    ''' <summary>
    ''' One switch covers both major and minor diameters: four lines in non-legacy mode, or three in
    ''' legacy mode, where the major maximum and minimum share one line.
    ''' </summary>
    Private m_blnDiameterMajorMaximum As Boolean = True
    <System.ComponentModel.Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(425), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Major_Minor_Diameters() As Boolean
        Get
            Return m_blnDiameterMajorMaximum
        End Get
        Set(Value As Boolean)
            m_blnDiameterMajorMaximum = Value
        End Set
    End Property


    ''' <summary>
    ''' Tooth_Thickness yields five lines in non-legacy mode, including a Basic line, and four in
    ''' legacy mode.
    ''' </summary>
    Private m_blnBeta As Boolean = True
    <System.ComponentModel.Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(449), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Tooth_Thickness() As Boolean
        Get
            Return m_blnBeta
        End Get
        Set(Value As Boolean)
            m_blnBeta = Value
        End Set
    End Property


    Private m_blnMeasurementOverPinsMinimum As Boolean = True
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(461), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Measurement_Over_Pins() As Boolean
        Get
            Return m_blnMeasurementOverPinsMinimum
        End Get
        Set(Value As Boolean)
            m_blnMeasurementOverPinsMinimum = Value
        End Set
    End Property


    ''' <summary>
    ''' Chordal_Measurement is ignored in legacy mode; the method tests it together with Not
    ''' myLegacy.
    ''' </summary>
    Private m_blnMeasurementOverPinsReference As Boolean = True
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(465), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Chordal_Measurement() As Boolean
        Get
            Return m_blnMeasurementOverPinsReference
        End Get
        Set(Value As Boolean)
            m_blnMeasurementOverPinsReference = Value
        End Set
    End Property

    ''' <summary>
    ''' Order 444 sorts this item before Tooth_Thickness (449) in the "g Tooth Form" category,
    ''' although the method writes the fillet line after the tooth-thickness and inspection lines.
    ''' </summary>
    Private m_blnFilletRadiusMinimum As Boolean = True
    <System.ComponentModel.Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(444), Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Fillet_Radius_Minimum() As Boolean
        Get
            Return m_blnFilletRadiusMinimum
        End Get
        Set(Value As Boolean)
            m_blnFilletRadiusMinimum = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds the annotation text by appending lines group by group, in a fixed order, for each
    ''' switch that is on. strHeader is placed between every padded label and its quoted name, and
    ''' myLegacy picks which quoted names are used. With all defaults, non-legacy mode gives 28
    ''' lines: 1+2+2+1+1+1+1+1+2+4+5+4+2+1, tolerances being off. Legacy mode gives 21 lines,
    ''' because Designation and Chordal add nothing and several groups lose a line. The result is ""
    ''' when nothing applies.
    ''' </summary>
    Public Function CreateAnnotationStringEXT(strHeader As String, myLegacy As Boolean) As String
        ' The text grows by plain string concatenation, one line at a time. The order of the
        ' blocks below is the order of the lines in the result.
        Dim strText As String = ""
        ' All labels are right-padded with spaces to 37 characters so that strHeader starts in the
        ' same column. For example, "Module:" is 7 characters and gets 30 spaces. A label longer
        ' than 37 characters is left unchanged by PadRight: "Chordal Measurement Teeth to Gage
        ' Over:" has 39 characters, so its header starts two columns later.
        Dim intPad As Short = 37

        If Designation Then
            ' In legacy mode Designation writes nothing.
            If Not myLegacy Then strText = strText & Default1.CadCase("Designation:".PadRight(intPad)) & strHeader & """Designation""" & vbCrLf
        End If

        If Standard Then
            ' Non-legacy mode writes a Standard line and a Root and Fit line. Legacy mode writes
            ' only the Root and Fit label, paired with the quoted name "Type of Fit".
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Standard:".PadRight(intPad)) & strHeader & """Standard""" & vbCrLf
                strText = strText & Default1.CadCase("Root and Fit:".PadRight(intPad)) & strHeader & """Root and Fit""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Root and Fit:".PadRight(intPad)) & strHeader & """Type of Fit""" & vbCrLf
            End If
        End If

        If Pitch_Diametral Then
            ' Both modes write the same two labels. Only the second quoted name differs:
            ' "Diametral Pitch Stub" in non-legacy mode and "Stub Pitch" in legacy mode.
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Diametral Pitch:".PadRight(intPad)) & strHeader & """Diametral Pitch""" & vbCrLf
                strText = strText & Default1.CadCase("Diametral Pitch Stub:".PadRight(intPad)) & strHeader & """Diametral Pitch Stub""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Diametral Pitch:".PadRight(intPad)) & strHeader & """Diametral Pitch""" & vbCrLf
                strText = strText & Default1.CadCase("Diametral Pitch Stub:".PadRight(intPad)) & strHeader & """Stub Pitch""" & vbCrLf
            End If
        End If

        If Pitch_Circular Then
            ' The label stays the same in both modes; only the quoted name changes, from "Pitch
            ' Circular" to "Circular Pitch".
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Pitch Circular:".PadRight(intPad)) & strHeader & """Pitch Circular""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Pitch Circular:".PadRight(intPad)) & strHeader & """Circular Pitch""" & vbCrLf
            End If
        End If

        ' These three lines are identical in both modes, so they do not test myLegacy.
        If Module_ Then strText = strText & Default1.CadCase("Module:".PadRight(intPad)) & strHeader & """Module""" & vbCrLf
        If Number_of_Teeth Then strText = strText & Default1.CadCase("Number of Teeth:".PadRight(intPad)) & strHeader & """Number of Teeth""" & vbCrLf
        If Pressure_Angle Then strText = strText & Default1.CadCase("Pressure Angle:".PadRight(intPad)) & strHeader & """Pressure Angle""" & vbCrLf

        If Diameter_Pitch Then
            ' The legacy quoted name carries a "(Ref)" suffix; the label is the same in both
            ' modes.
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Pitch Diameter:".PadRight(intPad)) & strHeader & """Pitch Diameter""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Pitch Diameter:".PadRight(intPad)) & strHeader & """Pitch Diameter (Ref)""" & vbCrLf
            End If
        End If

        If Diameter_Base Then
            ' Both modes write two lines. Legacy mode uses "Base Diameter (Ref)" and "Form
            ' Diameter" as the quoted names.
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Base Diameter:".PadRight(intPad)) & strHeader & """Base Diameter""" & vbCrLf
                strText = strText & Default1.CadCase("Diameter True Involute Form:".PadRight(intPad)) & strHeader & """Diameter True Involute Form""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Base Diameter:".PadRight(intPad)) & strHeader & """Base Diameter (Ref)""" & vbCrLf
                strText = strText & Default1.CadCase("Diameter True Involute Form:".PadRight(intPad)) & strHeader & """Form Diameter""" & vbCrLf
            End If
        End If

        If Major_Minor_Diameters Then
            ' Non-legacy mode writes major max, major min, minor max and minor min as four
            ' separate lines. Legacy mode merges the major pair into one "Diameter Major max/min:"
            ' line quoted as "Major Diameter".
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Diameter Major Maximum:".PadRight(intPad)) & strHeader & """Diameter Major Maximum""" & vbCrLf
                strText = strText & Default1.CadCase("Diameter Major Minimum:".PadRight(intPad)) & strHeader & """Diameter Major Minimum""" & vbCrLf
                strText = strText & Default1.CadCase("Diameter Minor Maximum:".PadRight(intPad)) & strHeader & """Diameter Minor Maximum""" & vbCrLf
                strText = strText & Default1.CadCase("Diameter Minor Minimum:".PadRight(intPad)) & strHeader & """Diameter Minor Minimum""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Diameter Major max/min:".PadRight(intPad)) & strHeader & """Major Diameter""" & vbCrLf
                strText = strText & Default1.CadCase("Diameter Minor Maximum:".PadRight(intPad)) & strHeader & """Minor Diameter (Max)""" & vbCrLf
                strText = strText & Default1.CadCase("Diameter Minor Minimum:".PadRight(intPad)) & strHeader & """Minor Diameter (Min)""" & vbCrLf
            End If
        End If

        If Tooth_Thickness Then
            ' Non-legacy mode writes actual min/max, effective min/max and a basic line. Legacy
            ' mode keeps the same four labels without the basic line, and its quoted names begin
            ' with a hyphen, such as "-Min Actual".
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Tooth Thickness Actual Minimum:".PadRight(intPad)) & strHeader & """Tooth Thickness Actual Minimum""" & vbCrLf
                strText = strText & Default1.CadCase("Tooth Thickness Actual Maximum:".PadRight(intPad)) & strHeader & """Tooth Thickness Actual Maximum""" & vbCrLf
                strText = strText & Default1.CadCase("Tooth Thickness Effective Minimum:".PadRight(intPad)) & strHeader & """Tooth Thickness Effective Minimum""" & vbCrLf
                strText = strText & Default1.CadCase("Tooth Thickness Effective Maximum:".PadRight(intPad)) & strHeader & """Tooth Thickness Effective Maximum""" & vbCrLf
                strText = strText & Default1.CadCase("Tooth Thickness Basic:".PadRight(intPad)) & strHeader & """Tooth Thickness Basic""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Tooth Thickness Actual Minimum:".PadRight(intPad)) & strHeader & """-Min Actual""" & vbCrLf
                strText = strText & Default1.CadCase("Tooth Thickness Actual Maximum:".PadRight(intPad)) & strHeader & """-Max Actual""" & vbCrLf
                strText = strText & Default1.CadCase("Tooth Thickness Effective Minimum:".PadRight(intPad)) & strHeader & """-Min Effective""" & vbCrLf
                strText = strText & Default1.CadCase("Tooth Thickness Effective Maximum:".PadRight(intPad)) & strHeader & """-Max Effective""" & vbCrLf
            End If
        End If

        If Measurement_Over_Pins Then
            ' Non-legacy mode writes pin diameter plus three over-pins values: act max, act min
            ' and eff max. Legacy mode writes pin diameter plus a (Ref) line and a (Min) line,
            ' with labels that differ from the non-legacy ones.
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Pin Diameter:".PadRight(intPad)) & strHeader & """Pin Diameter""" & vbCrLf
                strText = strText & Default1.CadCase("Measurement Over Pins Act Max:".PadRight(intPad)) & strHeader & """Measurement Over Pins Act Max""" & vbCrLf
                strText = strText & Default1.CadCase("Measurement Over Pins Act Min:".PadRight(intPad)) & strHeader & """Measurement Over Pins Act Min""" & vbCrLf
                strText = strText & Default1.CadCase("Measurement Over Pins Eff Max:".PadRight(intPad)) & strHeader & """Measurement Over Pins Eff Max""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Pin Diameter:".PadRight(intPad)) & strHeader & """Pin Diameter""" & vbCrLf
                strText = strText & Default1.CadCase("Measurement Over Pins (Ref):".PadRight(intPad)) & strHeader & """Measurement Over Pins (Ref)""" & vbCrLf
                strText = strText & Default1.CadCase("Measurement Over Pins (Min):".PadRight(intPad)) & strHeader & """Measurement Over Pins (Min)""" & vbCrLf
            End If
        End If

        ' Both operands are Boolean, so And gives the same result as AndAlso here. The whole
        ' chordal group appears only when the switch is on and myLegacy is False.
        If Chordal_Measurement And Not myLegacy Then
            strText = strText & Default1.CadCase("Chordal Measurement:".PadRight(intPad)) & strHeader & """Chordal Measurement""" & vbCrLf
            strText = strText & Default1.CadCase("Chordal Measurement Teeth to Gage Over:".PadRight(intPad)) & strHeader & """Chordal Measurement Teeth to Gage Over""" & vbCrLf
        End If

        If Fillet_Radius_Minimum Then
            If Not myLegacy Then
                strText = strText & Default1.CadCase("Fillet Radius Minimum:".PadRight(intPad)) & strHeader & """Fillet Radius Minimum""" & vbCrLf
            Else
                strText = strText & Default1.CadCase("Fillet Radius Minimum:".PadRight(intPad)) & strHeader & """Fillet Radius (Min)""" & vbCrLf
            End If
        End If

        ' The tolerance lines always come last. In non-legacy mode several standards can be on at
        ' once, and their lines are appended in AGMA, DIN, JIS order, with three, six and two
        ' lines respectively.
        If Not myLegacy Then
            If AGMA_Standard Then
                strText = strText & Default1.CadCase("Tolerance Class:".PadRight(intPad)) & strHeader & """Tolerance Class""" & vbCrLf
                strText = strText & Default1.CadCase("Spline Fit Class:".PadRight(intPad)) & strHeader & """Spline Fit Class""" & vbCrLf
                strText = strText & Default1.CadCase("Form Clearance:".PadRight(intPad)) & strHeader & """Form Clearance""" & vbCrLf
            End If
            If DIN_Standard Then
                strText = strText & Default1.CadCase("Tolerance Grade:".PadRight(intPad)) & strHeader & """Tolerance Grade""" & vbCrLf
                strText = strText & Default1.CadCase("Deviation:".PadRight(intPad)) & strHeader & """Deviation""" & vbCrLf
                strText = strText & Default1.CadCase("As:".PadRight(intPad)) & strHeader & """As""" & vbCrLf
                strText = strText & Default1.CadCase("Tact:".PadRight(intPad)) & strHeader & """Tact""" & vbCrLf
                strText = strText & Default1.CadCase("Teff:".PadRight(intPad)) & strHeader & """Teff""" & vbCrLf
                strText = strText & Default1.CadCase("TG:".PadRight(intPad)) & strHeader & """TG""" & vbCrLf
            End If
            If JIS_Standard Then
                strText = strText & Default1.CadCase("Tolerance Class JIS:".PadRight(intPad)) & strHeader & """Tolerance Class JIS""" & vbCrLf
                strText = strText & Default1.CadCase("Spline Fit Class JIS:".PadRight(intPad)) & strHeader & """Spline Fit Class JIS""" & vbCrLf
            End If
        Else
            ' In legacy mode only AGMA_Standard counts, and DIN_Standard and JIS_Standard have no
            ' effect on the output.
            If AGMA_Standard Then strText = strText & Default1.CadCase("Quality Class:".PadRight(intPad)) & strHeader & """Quality Class""" & vbCrLf
        End If

        ' Every appended line ends with vbCrLf, so a non-empty result always ends with a trailing
        ' CRLF.
        Return strText
    End Function


End Class
