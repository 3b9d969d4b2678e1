' Holds one on/off switch per gear value that can be written into a CAD annotation, and builds
' that annotation text from the switches. Each public Boolean property reads and writes one
' private field, and carries Category, PropertyOrder and Description attributes for display in a
' property grid. CreateAnnotationString reads the properties in its own fixed order and appends
' one label line for each switch that is on. The flags are the only state, and the text is rebuilt
' from their current values on every call, so properties can be changed in any order before
' calling it.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

<Serializable()>
<TypeConverter(GetType(PropertySorter))>
Public Class AnnotationBevel
    ''' <summary>
    ''' Every field starts as True, so a new instance annotates every item until a flag is turned
    ''' off. Since all fields are Boolean, a serialized instance carries nothing but these flags.
    ''' </summary>
    Private m_blnDiameterPitch As Boolean = True
    Private m_blnNumberofTeeth As Boolean = True
    Private m_blnPitchDiametral As Boolean = True
    Private m_blnModuleTransverse As Boolean = True
    Private m_blnPressureAngle As Boolean = True
    Private m_blnToothThickness As Boolean = True
    Private m_blnPitchCircular As Boolean = True
    Private m_blnAddendum As Boolean = True
    Private m_blnDedendum As Boolean = True
    Private m_blnWholeDepth As Boolean = True
    Private m_blnModificationAddendum As Boolean = True
    Private m_blnModificationAddendumCoefficient As Boolean = True
    Private m_blnBacklash As Boolean = True
    Private m_blnAGMAQualityClass As Boolean = True
    Private m_blnAngleFace As Boolean = True
    Private m_blnAngleRoot As Boolean = True
    Private m_blnAngleShaft As Boolean = True

    ''' <summary>
    ''' These fields back properties whose names don't match them: m_blnAlpha is Lead_Crowning,
    ''' m_blnBeta is K_Factor, m_blnGamma is Pitch_Angle, m_blnEpsilon is Outer_Cone_Distance,
    ''' m_blnZeta is Mounting_Distance and m_blnEta is Pitch_Apex_to_Crown. Check this mapping
    ''' before reusing a field.
    ''' </summary>
    Private m_blnAlpha As Boolean = True
    Private m_blnBeta As Boolean = True
    Private m_blnGamma As Boolean = True
    Private m_blnDelta As Boolean = True
    Private m_blnEpsilon As Boolean = True
    Private m_blnZeta As Boolean = True
    Private m_blnEta As Boolean = True
    Private m_blnTheta As Boolean = True

    ''' <summary>
    ''' The letter prefixes on the category names ("c", "e", "f", "g", "j") set the order of the
    ''' categories when a grid sorts them alphabetically. PropertyOrder orders the properties within
    ''' a category.
    ''' </summary>
    <Category("c Pitch")>
    <PropertyOrder(200)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diametral_Pitch As Boolean
        Get
            ' Assigning to the property's own name sets the value the getter returns; this idiom
            ' is used by every getter in the class.
            Diametral_Pitch = m_blnPitchDiametral
        End Get
        Set(value As Boolean)
            m_blnPitchDiametral = value
        End Set
    End Property

    <Category("c Pitch")>
    <PropertyOrder(201)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Modular As Boolean
        Get
            ' The property is called Modular and its field is m_blnModuleTransverse, but the
            ' annotation line it controls is labelled "Module".
            Modular = m_blnModuleTransverse
        End Get
        Set(value As Boolean)
            m_blnModuleTransverse = value
        End Set
    End Property

    <Category("c Pitch")>
    <PropertyOrder(202)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Circular_Pitch As Boolean
        Get
            Circular_Pitch = m_blnPitchCircular
        End Get
        Set(value As Boolean)
            m_blnPitchCircular = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(210)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Teeth As Boolean
        Get
            Number_of_Teeth = m_blnNumberofTeeth
        End Get
        Set(value As Boolean)
            m_blnNumberofTeeth = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(211)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Diameter_Pitch As Boolean
        Get
            ' Diameter_Pitch (field m_blnDiameterPitch) is a different switch from Diametral_Pitch
            ' (field m_blnPitchDiametral). It controls the "Pitch Diameter" line, so the similar
            ' names are easy to confuse.
            Diameter_Pitch = m_blnDiameterPitch
        End Get
        Set(value As Boolean)
            m_blnDiameterPitch = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(212)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Angle As Boolean
        Get
            ' Pitch_Angle is stored in m_blnGamma.
            Pitch_Angle = m_blnGamma
        End Get
        Set(value As Boolean)
            m_blnGamma = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(216)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Angle_Face As Boolean
        Get
            Angle_Face = m_blnAngleFace
        End Get
        Set(value As Boolean)
            m_blnAngleFace = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(217)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Angle_Root As Boolean
        Get
            Angle_Root = m_blnAngleRoot
        End Get
        Set(value As Boolean)
            m_blnAngleRoot = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(224)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Angle_Shaft As Boolean
        Get
            Angle_Shaft = m_blnAngleShaft
        End Get
        Set(value As Boolean)
            m_blnAngleShaft = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(225)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Mounting_Distance As Boolean
        Get
            ' Mounting_Distance, Outer_Cone_Distance and Pitch_Apex_to_Crown all use PropertyOrder
            ' 225, so that attribute alone does not decide their relative order in the grid.
            Mounting_Distance = m_blnZeta
        End Get
        Set(value As Boolean)
            m_blnZeta = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(225)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Outer_Cone_Distance As Boolean
        Get
            Outer_Cone_Distance = m_blnEpsilon
        End Get
        Set(value As Boolean)
            m_blnEpsilon = value
        End Set
    End Property

    <Category("e Gear Geometry Data")>
    <PropertyOrder(225)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Apex_to_Crown As Boolean
        Get
            Pitch_Apex_to_Crown = m_blnEta
        End Get
        Set(value As Boolean)
            m_blnEta = value
        End Set
    End Property

    <Category("f Pressure Angles")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pressure_Angle As Boolean
        Get
            ' Pressure_Angle has no PropertyOrder attribute, unlike the properties around it, and
            ' is the only property in its category.
            Pressure_Angle = m_blnPressureAngle
        End Get
        Set(value As Boolean)
            m_blnPressureAngle = value
        End Set
    End Property

    ' Tooth Form ------------------------------------------------------------------------------------------------------------------
    <Category("g Tooth Form")>
    <PropertyOrder(230)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Addendum As Boolean
        Get
            Addendum = m_blnAddendum
        End Get
        Set(value As Boolean)
            m_blnAddendum = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(231)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Dedendum As Boolean
        Get
            Dedendum = m_blnDedendum
        End Get
        Set(value As Boolean)
            m_blnDedendum = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(232)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Whole_Depth As Boolean
        Get
            Whole_Depth = m_blnWholeDepth
        End Get
        Set(value As Boolean)
            m_blnWholeDepth = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(234)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Addendum_Modification_Coefficient As Boolean
        Get
            ' In the grid the coefficient (234) comes before Addendum_Modification (235).
            ' CreateAnnotationString writes them the other way round, because the text order
            ' follows its If sequence and not PropertyOrder.
            Addendum_Modification_Coefficient = m_blnModificationAddendumCoefficient
        End Get
        Set(value As Boolean)
            m_blnModificationAddendumCoefficient = value
        End Set
    End Property


    <Category("g Tooth Form")>
    <PropertyOrder(235)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Addendum_Modification As Boolean
        Get
            Addendum_Modification = m_blnModificationAddendum
        End Get
        Set(value As Boolean)
            m_blnModificationAddendum = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(236)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Backlash As Boolean
        Get
            Backlash = m_blnBacklash
        End Get
        Set(value As Boolean)
            m_blnBacklash = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(237)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property K_Factor As Boolean
        Get
            ' K_Factor is stored in m_blnBeta.
            K_Factor = m_blnBeta
        End Get
        Set(value As Boolean)
            m_blnBeta = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(239)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Tooth_Thickness As Boolean
        Get
            Tooth_Thickness = m_blnToothThickness
        End Get
        Set(value As Boolean)
            m_blnToothThickness = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(240)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Lead_Crowning As Boolean
        Get
            ' Lead_Crowning is stored in m_blnAlpha. This single flag controls three annotation
            ' lines: type, drop and radius.
            Lead_Crowning = m_blnAlpha
        End Get
        Set(value As Boolean)
            m_blnAlpha = value
        End Set
    End Property

    ' Tolerances ------------------------------------------------------------------------------------------------------------------
    <Category("j Tolerances")>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Public Property AGMA_Class As Boolean
        Get
            ' AGMA_Class is the last line written to the annotation, whatever grid order the
            ' properties have.
            AGMA_Class = m_blnAGMAQualityClass
        End Get
        Set(value As Boolean)
            m_blnAGMAQualityClass = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the annotation one line per enabled flag, in the order of the If blocks below. Each
    ''' line is a label padded to a fixed width and passed through CadCase, then strHeader
    ''' unchanged, then the item name in double quotes, then CR LF. The caller's strHeader therefore
    ''' sits between the visible label and the quoted name on every line. If every flag is False the
    ''' result is an empty string. Otherwise the result ends with a trailing CR LF, because every
    ''' line carries its own.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        Dim strAnnotation As String = ""
        Dim strEnd As String = ""
        ' Labels are padded with PadRight to 37 characters so the header text starts in the same
        ' column on every line. For example, "Module:" is 7 characters and gets 30 spaces. The
        ' longest label, "Addendum Modification Coefficient:", is 34 characters and still fits.
        ' PadRight never shortens a string, so a new label of 37 or more characters would push its
        ' header out of the column.
        Dim lngPad As Short = 37

        If Diametral_Pitch Then
            ' The tripled quotes in the literal produce real quote characters, so the text added
            ' after strHeader is "Diametral Pitch" wrapped in double quotes. Every line below
            ' follows the same three-part pattern.
            strAnnotation += CadCase("Diametral Pitch:".PadRight(lngPad)) + strHeader + """Diametral Pitch""" + vbCrLf
        End If

        If Modular Then
            strAnnotation += CadCase("Module:".PadRight(lngPad)) + strHeader + """Module""" + vbCrLf
        End If

        If Circular_Pitch Then
            strAnnotation += CadCase("Circular Pitch:".PadRight(lngPad)) + strHeader + """Circular Pitch""" + vbCrLf
        End If

        If Number_of_Teeth Then
            strAnnotation += CadCase("Number of Teeth:".PadRight(lngPad)) + strHeader + """Number of Teeth""" + vbCrLf
        End If

        If Diameter_Pitch Then
            strAnnotation += CadCase("Pitch Diameter:".PadRight(lngPad)) + strHeader + """Pitch Diameter""" + vbCrLf
        End If

        If Pitch_Angle Then
            strAnnotation += CadCase("Pitch Angle:".PadRight(lngPad)) + strHeader + """Pitch Angle""" + vbCrLf
        End If

        ' Mounting Distance, Outer Cone Distance and Pitch Apex to Crown come before the three
        ' angle lines in the output, even though their PropertyOrder values are higher.
        If Mounting_Distance Then
            strAnnotation += CadCase("Mounting Distance:".PadRight(lngPad)) + strHeader + """Mounting Distance""" + vbCrLf
        End If

        If Outer_Cone_Distance Then
            strAnnotation += CadCase("Outer Cone Distance:".PadRight(lngPad)) + strHeader + """Outer Cone Distance""" + vbCrLf
        End If

        If Pitch_Apex_to_Crown Then
            strAnnotation += CadCase("Pitch Apex to Crown:".PadRight(lngPad)) + strHeader + """Pitch Apex to Crown""" + vbCrLf
        End If

        If Angle_Face Then
            strAnnotation += CadCase("Face Angle:".PadRight(lngPad)) + strHeader + """Face Angle""" + vbCrLf
        End If

        If Angle_Root Then
            strAnnotation += CadCase("Root Angle:".PadRight(lngPad)) + strHeader + """Root Angle""" + vbCrLf
        End If

        If Angle_Shaft Then
            strAnnotation += CadCase("Shaft Angle:".PadRight(lngPad)) + strHeader + """Shaft Angle""" + vbCrLf
        End If

        If Pressure_Angle Then
            ' Pressure Angle is written after the geometry lines and before the tooth form lines.
            ' The text order depends only on where this block sits in the method.
            strAnnotation += CadCase("Pressure Angle:".PadRight(lngPad)) + strHeader + """Pressure Angle""" + vbCrLf
        End If
        ' Tooth Form ------------------------------------------------------------------------------------------------------------------

        If Addendum Then
            strAnnotation += CadCase("Addendum:".PadRight(lngPad)) + strHeader + """Addendum""" + vbCrLf
        End If

        If Dedendum Then
            strAnnotation += CadCase("Dedendum:".PadRight(lngPad)) + strHeader + """Dedendum""" + vbCrLf
        End If

        If Whole_Depth Then
            strAnnotation += CadCase("Whole Depth:".PadRight(lngPad)) + strHeader + """Whole Depth""" + vbCrLf
        End If

        If Addendum_Modification Then
            ' Addendum Modification is written before its coefficient here, the reverse of their
            ' grid order.
            strAnnotation += CadCase("Addendum Modification:".PadRight(lngPad)) + strHeader + """Addendum Modification""" + vbCrLf
        End If

        If Addendum_Modification_Coefficient Then
            strAnnotation += CadCase("Addendum Modification Coefficient:".PadRight(lngPad)) + strHeader + """Addendum Modification Coefficient""" + vbCrLf
        End If

        If Backlash Then
            strAnnotation += CadCase("Backlash:".PadRight(lngPad)) + strHeader + """Backlash""" + vbCrLf
        End If

        If K_Factor Then
            strAnnotation += CadCase("K Factor:".PadRight(lngPad)) + strHeader + """K Factor""" + vbCrLf
        End If

        If Tooth_Thickness Then
            strAnnotation += CadCase("Tooth Thickness:".PadRight(lngPad)) + strHeader + """Tooth Thickness""" + vbCrLf
        End If

        If Lead_Crowning Then
            ' With Lead_Crowning on, three consecutive lines are appended and all of them reuse
            ' the same strHeader. With it off, none of the three appear.
            strAnnotation += CadCase("Lead Crowning Type:".PadRight(lngPad)) + strHeader + """Lead Crowning Type""" + vbCrLf
            strAnnotation += CadCase("Lead Crowning Drop:".PadRight(lngPad)) + strHeader + """Lead Crowning Drop""" + vbCrLf
            strAnnotation += CadCase("Lead Crowning Radius:".PadRight(lngPad)) + strHeader + """Lead Crowning Radius""" + vbCrLf
        End If

        If AGMA_Class Then
            strAnnotation += CadCase("AGMA Quality Class:".PadRight(lngPad)) + strHeader + """AGMA Quality Class""" + vbCrLf
        End If

        ' The string is built by repeated concatenation. With about two dozen short lines at most,
        ' this stays small.
        Return strAnnotation
    End Function
End Class
