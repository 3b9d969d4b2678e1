' Holds one on/off switch for each quantity of a worm gear set and turns the enabled ones into a
' multi-line annotation text for a CAD document. Each Boolean property wraps a private field, and
' the field's initializer sets the default. The Category and PropertyOrder attributes group and
' order the switches when the object is edited in a property grid through the PropertySorter type
' converter. CreateAnnotationString reads the properties in its own fixed sequence, which does not
' follow those order numbers, and appends one to four lines for each switch that is on. No switch
' depends on another, so any combination is accepted.
Imports System.ComponentModel

''' <summary>
''' Because the class is Serializable, field-based formatters such as BinaryFormatter store the
''' private fields, not the properties, so renaming or removing a field can stop earlier serialized
''' instances from loading. The category names begin with a letter ("c", "e", "f", "g", "i"), so an
''' alphabetical category sort shows them in that letter order rather than by their wording.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationWorm
#Region "Worm Dimensions"
    ''' <summary>
    ''' Starts True, so a new instance annotates the gear pitch diameter; fields with no initializer
    ''' start False.
    ''' </summary>
    Private m_blnDiameterPitchGear As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(332), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diameter_Pitch_Gear() As Boolean
        Get
            Return m_blnDiameterPitchGear
        End Get
        Set(value As Boolean)
            m_blnDiameterPitchGear = value
        End Set
    End Property
    Private m_blnDiameterPitchWorm As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(333), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diameter_Pitch_Worm() As Boolean
        Get
            Return m_blnDiameterPitchWorm
        End Get
        Set(value As Boolean)
            m_blnDiameterPitchWorm = value
        End Set
    End Property
    ''' <summary>
    ''' The only switch with a written False initializer, so Gear Outside Diameter is left out
    ''' unless someone turns it on.
    ''' </summary>
    Private m_blnDiameterODGear As Boolean = False
    <OrderedPropertyGrid.PropertyOrder(339), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Gear_Outside_Diameter() As Boolean
        Get
            Return m_blnDiameterODGear
        End Get
        Set(value As Boolean)
            m_blnDiameterODGear = value
        End Set
    End Property
    Private m_blnNumberofTeethGear As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(330), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeethGear
        End Get
        Set(value As Boolean)
            m_blnNumberofTeethGear = value
        End Set
    End Property
    Private m_blnNumberofThreads As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(331), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Threads() As Boolean
        Get
            Return m_blnNumberofThreads
        End Get
        Set(value As Boolean)
            m_blnNumberofThreads = value
        End Set
    End Property
    ''' <summary>
    ''' Has no initializer, so it starts False; Face Width Gear, Length Worm, Fillet Radius and
    ''' Module start False the same way, and the default annotation leaves all five out.
    ''' </summary>
    Private m_blnCenterDistance As Boolean
    <OrderedPropertyGrid.PropertyOrder(335), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Center_Distance() As Boolean
        Get
            Return m_blnCenterDistance
        End Get
        Set(value As Boolean)
            m_blnCenterDistance = value
        End Set
    End Property

    Private m_blnFaceWidthGear As Boolean
    <OrderedPropertyGrid.PropertyOrder(336), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Face_Width_Gear() As Boolean
        Get
            Return m_blnFaceWidthGear
        End Get
        Set(value As Boolean)
            m_blnFaceWidthGear = value
        End Set
    End Property

    Private m_blnWormLength As Boolean
    <OrderedPropertyGrid.PropertyOrder(337), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Length_Worm() As Boolean
        Get
            Return m_blnWormLength
        End Get
        Set(value As Boolean)
            m_blnWormLength = value
        End Set
    End Property

    Private m_blnDirection As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(338), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Direction_Gear() As Boolean
        Get
            Return m_blnDirection
        End Get
        Set(value As Boolean)
            m_blnDirection = value
        End Set
    End Property

    Private m_blnFilletRadius As Boolean
    <OrderedPropertyGrid.PropertyOrder(361), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Fillet_Radius() As Boolean
        Get
            Return m_blnFilletRadius
        End Get
        Set(value As Boolean)
            m_blnFilletRadius = value
        End Set
    End Property

    Private m_blnWormOD As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(334), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Worm_Outside_Diameter() As Boolean
        Get
            Return m_blnWormOD
        End Get
        Set(value As Boolean)
            m_blnWormOD = value
        End Set
    End Property
    ''' <summary>
    ''' Backs Throat_Diameter. Several fields here (m_blnTheta, m_blnZeta, m_blnBeta, m_blnAlpha,
    ''' m_blnEta, m_blnGamma and others) have Greek-letter names that do not match their properties,
    ''' so find a switch by its property name.
    ''' </summary>
    Private m_blnTheta As Boolean = True
    ''' <summary>
    ''' Shares order 334 with Worm_Outside_Diameter, so the two have equal sort keys within Gear
    ''' Data.
    ''' </summary>
    <OrderedPropertyGrid.PropertyOrder(334), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Throat_Diameter() As Boolean
        Get
            Return m_blnTheta
        End Get
        Set(value As Boolean)
            m_blnTheta = value
        End Set
    End Property
    Private m_blnWormLeadAngle As Boolean = True
    ''' <summary>
    ''' Sits in the Worm Dimensions region, but the attribute puts it under Pitch &amp; Lead, after
    ''' Lead_Gear (324) and Lead_Worm (325). Region markers have no effect on grouping.
    ''' </summary>
    <OrderedPropertyGrid.PropertyOrder(326), Category("c Pitch & Lead")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Lead_Worm_Angle() As Boolean
        Get
            Return m_blnWormLeadAngle
        End Get
        Set(value As Boolean)
            m_blnWormLeadAngle = value
        End Set
    End Property

    Private m_blnWormLead As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(325), Category("c Pitch & Lead")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Lead_Worm() As Boolean
        Get
            Return m_blnWormLead
        End Get
        Set(value As Boolean)
            m_blnWormLead = value
        End Set
    End Property
    Private m_blnWormGearLead As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(324), Category("c Pitch & Lead")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Lead_Gear() As Boolean
        Get
            Return m_blnWormGearLead
        End Get
        Set(value As Boolean)
            m_blnWormGearLead = value
        End Set
    End Property
#End Region 'Worm Dimensions
#Region "Pitch & Lead"
    ''' <summary>
    ''' Off by default. When it is on, CreateAnnotationString writes both a Module line and a Module
    ''' Normal line.
    ''' </summary>
    Private m_blnModule As Boolean
    <OrderedPropertyGrid.PropertyOrder(322), Category("c Pitch & Lead")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Modular() As Boolean
        Get
            Return m_blnModule
        End Get
        Set(value As Boolean)
            m_blnModule = value
        End Set
    End Property
    Private m_blnPitchDiametral As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(320), Category("c Pitch & Lead")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diametral_Pitch() As Boolean
        Get
            Return m_blnPitchDiametral
        End Get
        Set(value As Boolean)
            m_blnPitchDiametral = value
        End Set
    End Property
    Private m_blnPitchCircular As Boolean
#End Region 'Pitch & Lead
#Region "Pressure Angles"
    ''' <summary>
    ''' The only switch without a PropertyOrder attribute and the only one in its category. It
    ''' controls two output lines, Pressure Angle and Pressure Angle Normal.
    ''' </summary>
    Private m_blnPressureAngle As Boolean = True
    <Category("f Pressure Angles")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pressure_Angle() As Boolean
        Get
            Return m_blnPressureAngle
        End Get
        Set(value As Boolean)
            m_blnPressureAngle = value
        End Set
    End Property
#End Region 'Pressure Angles
#Region "Tooth Form"

#Region "Tooth Attributes"
    Private m_blnZeta As Boolean = True
    ''' <summary>
    ''' Sits in the Tooth Attributes region but is grouped under Gear Data. Its order of 340 is the
    ''' highest in that group, which runs from 330 to 340.
    ''' </summary>
    <OrderedPropertyGrid.PropertyOrder(340), Category("e Gear Data")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Contact_Ratio() As Boolean
        Get
            Return m_blnZeta
        End Get
        Set(value As Boolean)
            m_blnZeta = value
        End Set
    End Property
#End Region 'Tooth Attributes
    Private m_blnAddendum As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(355), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Addendum() As Boolean
        Get
            Return m_blnAddendum
        End Get
        Set(value As Boolean)
            m_blnAddendum = value
        End Set
    End Property
    ''' <summary>
    ''' Turning this on adds four lines, more than any other switch: the modification and its
    ''' coefficient, each for both the wheel and the worm.
    ''' </summary>
    Private m_blnBeta As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(351), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Addendum_Modification() As Boolean
        Get
            Return m_blnBeta
        End Get
        Set(value As Boolean)
            m_blnBeta = value
        End Set
    End Property

    Private m_blnDedendum As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(357), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Dedendum() As Boolean
        Get
            Return m_blnDedendum
        End Get
        Set(value As Boolean)
            m_blnDedendum = value
        End Set
    End Property

    Private m_blnDelta As Boolean = True
    ''' <summary>
    ''' Shares order 352 with Backlash within Tooth Form.
    ''' </summary>
    <OrderedPropertyGrid.PropertyOrder(352), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Crowning_Drop() As Boolean
        Get
            Return m_blnDelta
        End Get
        Set(value As Boolean)
            m_blnDelta = value
        End Set
    End Property

    Private m_blnEpsilon As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(359), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Tooth_Thickness() As Boolean
        Get
            Return m_blnEpsilon
        End Get
        Set(value As Boolean)
            m_blnEpsilon = value
        End Set
    End Property

    Private m_blnAlpha As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(362), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Whole_Depth() As Boolean
        Get
            Return m_blnAlpha
        End Get
        Set(value As Boolean)
            m_blnAlpha = value
        End Set
    End Property

    Private m_blnEta As Boolean = True
    ''' <summary>
    ''' Sits alone in "i Worm Inspection", the last category letter. When it is on, the annotation
    ''' gets Pin Diameter and Over 3 Pins lines rather than a line named after the switch.
    ''' </summary>
    <OrderedPropertyGrid.PropertyOrder(362), Category("i Worm Inspection")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Worm_Inspection() As Boolean
        Get
            Return m_blnEta
        End Get
        Set(value As Boolean)
            m_blnEta = value
        End Set
    End Property


    Private m_blnGamma As Boolean = True
    <OrderedPropertyGrid.PropertyOrder(352), Category("g Tooth Form")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Backlash() As Boolean
        Get
            Return m_blnGamma
        End Get
        Set(value As Boolean)
            m_blnGamma = value
        End Set
    End Property


#End Region 'Tooth Form
#Region "Create Annotation String"
    ''' <summary>
    ''' Tests each switch in a fixed sequence and appends lines made of a padded label, then
    ''' strHeader, then the key in double quotes, then CRLF. strHeader goes into every line, not
    ''' once at the top, and a Nothing header joins with &amp; as empty text. If every switch is
    ''' off, the result is an empty string; otherwise it always ends in CRLF. With all defaults the
    ''' result has 31 lines, because eight of the enabled switches add two lines each and
    ''' Addendum_Modification adds four.
    ''' </summary>
    Public Function CreateAnnotationString(strHeader As String) As String
        Dim str As String = ""
        Dim s As String = ""
        ' Width of the label column. PadRight adds spaces up to 24 characters, so "Module:" (7
        ' characters) gains 17 spaces. PadRight never truncates, so labels of 24 characters or
        ' more, such as "Addendum Modification Wheel:" at 28, get no padding and push the header
        ' to the right.
        Dim td As Short = 24
        ' The label goes through Default1.CadCase after padding, so the padding spaces are part of
        ' its input. In each literal the doubled quotes produce one quote character on each side
        ' of the key.
        If Number_of_Teeth = True Then str += Default1.CadCase("Number of Teeth:".PadRight(td)) & strHeader & """Number of Teeth""" & vbCrLf
        If Number_of_Threads = True Then str += Default1.CadCase("Number of Threads:".PadRight(td)) & strHeader & """Number of Threads""" & vbCrLf
        If Diametral_Pitch = True Then
            str += Default1.CadCase("Diametral Pitch:".PadRight(td)) & strHeader & """Diametral Pitch""" & vbCrLf
            ' "Diametral Pitch Normal:" is 23 characters, so it is padded with a single space.
            str += Default1.CadCase("Diametral Pitch Normal:".PadRight(td)) & strHeader & """Diametral Pitch Normal""" & vbCrLf
        End If
        If Modular Then
            str += Default1.CadCase("Module:".PadRight(td)) & strHeader & """Module""" & vbCrLf
            str += Default1.CadCase("Module Normal:".PadRight(td)) & strHeader & """Module Normal""" & vbCrLf
        End If
        If Pressure_Angle = True Then
            str += Default1.CadCase("Pressure Angle:".PadRight(td)) & strHeader & """Pressure Angle""" & vbCrLf
            str += Default1.CadCase("Pressure Angle Normal:".PadRight(td)) & strHeader & """Pressure Angle Normal""" & vbCrLf
        End If
        ' The visible label and the quoted key are separate texts: here the label has a comma and
        ' the key does not, so changing one leaves the other as it is.
        If Diameter_Pitch_Gear = True Then str += Default1.CadCase("Pitch Diameter, Gear:".PadRight(td)) & strHeader & """Pitch Diameter Gear""" & vbCrLf
        If Diameter_Pitch_Worm = True Then str += Default1.CadCase("Pitch Diameter, Worm:".PadRight(td)) & strHeader & """Pitch Diameter Worm""" & vbCrLf
        If Lead_Gear = True Then str += Default1.CadCase("Lead Gear:".PadRight(td)) & strHeader & """Lead Gear""" & vbCrLf
        If Lead_Worm = True Then str += Default1.CadCase("Lead Worm:".PadRight(td)) & strHeader & """Lead Worm""" & vbCrLf
        If Lead_Worm_Angle = True Then str += Default1.CadCase("Lead Worm Angle:".PadRight(td)) & strHeader & """Lead Worm Angle""" & vbCrLf
        If Addendum = True Then
            str += Default1.CadCase("Addendum Gear:".PadRight(td)) & strHeader & """Addendum Gear""" & vbCrLf
            str += Default1.CadCase("Addendum Worm:".PadRight(td)) & strHeader & """Addendum Worm""" & vbCrLf
        End If
        If Dedendum = True Then
            str += Default1.CadCase("Dedendum Gear:".PadRight(td)) & strHeader & """Dedendum Gear""" & vbCrLf
            str += Default1.CadCase("Dedendum Worm:".PadRight(td)) & strHeader & """Dedendum Worm""" & vbCrLf
        End If
        If Fillet_Radius = True Then str += Default1.CadCase("Fillet Radius:".PadRight(td)) & strHeader & """Fillet Radius""" & vbCrLf
        ' Whole_Depth, Worm_Outside_Diameter, Throat_Diameter, Face_Width_Gear and Modular are
        ' tested without "= True"; for a Boolean both forms act the same.
        If Whole_Depth Then str += Default1.CadCase("Whole Depth:".PadRight(td)) & strHeader & """Whole Depth""" & vbCrLf
        If Addendum_Modification = True Then
            str += Default1.CadCase("Addendum Modification Wheel:".PadRight(td)) & strHeader & """Addendum Modification Wheel""" & vbCrLf
            ' The label is abbreviated while the key is spelled out in full, so the key cannot be
            ' derived from the label text.
            str += Default1.CadCase("Add. Mod. Coefficient Wheel:".PadRight(td)) & strHeader & """Addendum Modification Coefficient Wheel""" & vbCrLf
            str += Default1.CadCase("Addendum Modification Worm:".PadRight(td)) & strHeader & """Addendum Modification Worm""" & vbCrLf
            str += Default1.CadCase("Add. Mod. Coefficient Worm:".PadRight(td)) & strHeader & """Addendum Modification Coefficient Worm""" & vbCrLf
        End If
        ' Output order follows this sequence, not the PropertyOrder numbers. For example,
        ' Direction Gear (order 338) is written after Addendum Modification (order 351).
        If Direction_Gear = True Then str += Default1.CadCase("Direction Gear:".PadRight(td)) & strHeader & """Direction Gear""" & vbCrLf
        If Worm_Outside_Diameter Then str += Default1.CadCase("Worm Outside Diameter:".PadRight(td)) & strHeader & """Worm Outside Diameter""" & vbCrLf
        If Throat_Diameter Then str += Default1.CadCase("Throat Diameter:".PadRight(td)) & strHeader & """Throat Diameter""" & vbCrLf
        If Gear_Outside_Diameter = True Then str += Default1.CadCase("Gear Outside Diameter:".PadRight(td)) & strHeader & """Gear Outside Diameter""" & vbCrLf
        If Contact_Ratio = True Then str += Default1.CadCase("Contact Ratio:".PadRight(td)) & strHeader & """Contact Ratio""" & vbCrLf
        If Length_Worm = True Then str += Default1.CadCase("Length Worm:".PadRight(td)) & strHeader & """Length Worm""" & vbCrLf
        If Face_Width_Gear Then str += Default1.CadCase("Face Width Gear:".PadRight(td)) & strHeader & """Face Width Gear""" & vbCrLf
        If Backlash = True Then
            str += Default1.CadCase("Backlash Gear:".PadRight(td)) & strHeader & """Backlash Gear""" & vbCrLf
            str += Default1.CadCase("Backlash Worm:".PadRight(td)) & strHeader & """Backlash Worm""" & vbCrLf
        End If
        If Crowning_Drop = True Then str += Default1.CadCase("Crowning Drop:".PadRight(td)) & strHeader & """Crowning Drop""" & vbCrLf
        If Tooth_Thickness = True Then
            str += Default1.CadCase("Tooth Thickness Gear:".PadRight(td)) & strHeader & """Tooth Thickness Gear""" & vbCrLf
            str += Default1.CadCase("Tooth Thickness Worm:".PadRight(td)) & strHeader & """Tooth Thickness Worm""" & vbCrLf
        End If
        ' Comes near the end of the output even though its order of 335 places it in the middle of
        ' Gear Data in the grid.
        If Center_Distance = True Then str += Default1.CadCase("Center Distance:".PadRight(td)) & strHeader & """Center Distance""" & vbCrLf
        ' This switch's lines are named for the measurement (pin diameter and the over-pins
        ' value), not for the switch.
        If Worm_Inspection = True Then
            str += Default1.CadCase("Pin Diameter:".PadRight(td)) & strHeader & """Pin Diameter""" & vbCrLf
            str += Default1.CadCase("Over 3 Pins:".PadRight(td)) & strHeader & """Over 3 Pins""" & vbCrLf
        End If
        ' Assigning to the function name sets the return value, which is then returned at End
        ' Function.
        CreateAnnotationString = str
    End Function
#End Region 'Create Annotation String
    ''' <summary>
    ''' Creates an instance with every switch at its field-initializer default; the initializers run
    ''' before this empty body.
    ''' </summary>
    Public Sub New()
    End Sub

End Class 'AnnotationWorm
