''' <summary>
''' Holds a set of on/off switches, shown in a property grid by category and order, that decide
''' which gear data rows go into a text block used when annotating a CAD document, and turns them
''' into that text in CreateAnnotationString. The constructor turns on a default subset, and each
''' property reads and writes exactly one private Boolean of its own. The builder reads the
''' properties in a fixed order of its own, not in grid order, and uses the helical flag, the
''' external/internal type and the open document's custom properties to pick, rename or drop rows.
''' Because the class is marked Serializable, formatter deserialization skips the constructor, so
''' the stored field values alone decide a restored instance's state.
''' </summary>
<Serializable()>
<System.ComponentModel.TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationSpur
    'SECTION:	[Declarations]
    Private m_blnDiameterPitch, m_blnDiameterBase, m_blnDiameterForm, m_blnDiameterMajor, m_blnDiameterMinor, m_blnFilletRadius As Boolean
    ''' <summary>
    ''' Each Boolean here backs one property, but several names differ from the property they serve,
    ''' so find a field's meaning from the getter that returns it. Any field the constructor does
    ''' not assign starts False by Visual Basic's default.
    ''' </summary>
    Private m_blnNumberofTeeth, m_blnPitchDiametral, m_blnPitchDiametralNormal As Boolean
    ''' <summary>
    ''' m_blnModuleTransverse backs Module_Transverse and m_blnModuleNormal backs Normal_Module. The
    ''' constructor sets neither, so both rows are off for a new instance.
    ''' </summary>
    Private m_blnModuleTransverse, m_blnModuleNormal, m_blnPressureAngle As Boolean
    ''' <summary>
    ''' m_blnToothThicknessNormal backs Tooth_Thickness_Normal. CreateAnnotationString never reads
    ''' that property; its normal-thickness row is tied to Tooth_Thickness instead.
    ''' </summary>
    Private m_blnPressureAngleNormal, m_blnToothThickness, m_blnToothThicknessNormal As Boolean
    ''' <summary>
    ''' m_blnPitchCircular backs Circular_Pitch. m_blnModificationAddendum and
    ''' m_blnModificationAddendumCoefficient back Addendum_Modification and its coefficient. None of
    ''' these three is set in the constructor, so each starts False.
    ''' </summary>
    Private m_blnPitchCircular, m_blnAddendum, m_blnDedendum, m_blnWholeDepth, m_blnModificationAddendum, m_blnModificationAddendumCoefficient, m_blnBacklash As Boolean
    ''' <summary>
    ''' m_blnMeasurementOverUnderPins feeds Measurement_Over_Under_Pins, which yields pin rows for a
    ''' spur and ball rows for a helical gear.
    ''' </summary>
    Private m_blnMeasurementOverUnderPins, m_blnRunoutMax, m_blnVariationPitch, m_blnToleranceToothAlignment As Boolean
    Private m_blnToleranceTotalIndex, m_blnToleranceTotalComposite As Boolean
    ''' <summary>
    ''' m_blnToleranceToothThickness backs ANSI_AGMA_2015_1_A01_Tolerances and m_blnAGMAQualityClass
    ''' backs ANSI_AGMA_2000_A88_Tolerances, whatever their names suggest. m_blnToppingAdjustment
    ''' backs Topping_Adjustment, and all three start False.
    ''' </summary>
    Private m_blnToleranceToothThickness, m_blnAGMAQualityClass, m_blnToppingAdjustment As Boolean
    ''' <summary>
    ''' OptionalField lets formatter deserialization accept stored data that lacks this field
    ''' without throwing; the field then keeps its default False. The constructor does not set it
    ''' either, so it starts False in both cases.
    ''' </summary>
    <System.Runtime.Serialization.OptionalField()>
    Private m_blnToothTipRadius As Boolean
    ''' <summary>
    ''' m_blnZeta backs Gear_Standard, m_blnAlpha Span_Measurement, m_blnBeta Hob_Protuberance,
    ''' m_blnGamma Chordal_Tooth_Thickness_Measurement, m_blnDelta Profile_Modification,
    ''' m_blnEpsilon DIN_Tolerances, m_blnEta Test_Radius and m_blnTheta ISO_Tolerances.
    ''' </summary>
    Private m_blnAlpha, m_blnBeta, m_blnGamma, m_blnDelta, m_blnEpsilon, m_blnZeta, m_blnEta, m_blnTheta As Boolean
    ''' <summary>
    ''' These three feed Helix_Angle, Helix_Direction and Lead. Their rows are written only when the
    ''' caller passes blnHelical as True.
    ''' </summary>
    Private m_blnHelixAngle, m_blnHelixDirection, m_blnLead As Boolean

    'SECTION:	[Constructor]
    'DESCRIPTION:	This routine sets up the defaults for this class
    Public Sub New()
        ' Eleven fields start True here: pitch diameter, number of teeth, diametral pitch, both
        ' pressure angles, tooth thickness, addendum, dedendum, whole depth, backlash and the
        ' pin/ball measurement. Every other field ends up False, either set below or left at its
        ' default.
        m_blnDiameterPitch = True
        m_blnDiameterBase = False
        m_blnDiameterForm = False
        m_blnDiameterMajor = False
        m_blnDiameterMinor = False
        m_blnFilletRadius = False
        m_blnNumberofTeeth = True
        ' Diametral Pitch starts on, but its normal counterpart is not assigned here, so a new
        ' instance emits only the transverse row.
        m_blnPitchDiametral = True
        m_blnPressureAngle = True
        m_blnPressureAngleNormal = True
        ' On a non-legacy document this one default produces two rows, Tooth Thickness and Tooth
        ' Thickness Normal.
        m_blnToothThickness = True
        m_blnAddendum = True
        m_blnDedendum = True
        m_blnWholeDepth = True
        m_blnBacklash = True
        m_blnMeasurementOverUnderPins = True
        ' The Greek-named fields all start off, so Gear Standard, Span, Chordal Tooth Thickness,
        ' Test Radius, Hob Protuberance, Profile Modification, DIN and ISO output must be enabled
        ' deliberately.
        m_blnAlpha = False
        m_blnBeta = False
        m_blnGamma = False
        m_blnDelta = False
        m_blnEpsilon = False
        m_blnZeta = False
        m_blnEta = False
        m_blnTheta = False
        ' Helix items start off even for helical gears, so they appear only after being enabled
        ' here and when blnHelical is True.
        m_blnHelixAngle = False
        m_blnHelixDirection = False
        m_blnLead = False
    End Sub

    'SECTION:	[Property Declaration]
    'DESCRIPTION:	Define get/let Property for Data according to value entered.
    <System.ComponentModel.Category("a Standard"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(110)>
    Public Property Gear_Standard() As Boolean
        Get
            ' Backed by m_blnZeta. When True, Gear Standard is the first row of the output in both
            ' legacy and current modes. The leading letter of each category name ("a", "c", "e",
            ' "f", "g", "h", "j") gives the categories an alphabetical sequence.
            Gear_Standard = m_blnZeta
        End Get
        Set(Value As Boolean)
            m_blnZeta = Value
        End Set
    End Property

    ''' <summary>
    ''' In the output, this flag's rows come after all the tolerance and topping rows. Only the
    ''' External and Internal values of myType produce rows, and any other type value yields
    ''' nothing.
    ''' </summary>
    <System.ComponentModel.Category("h Inspection"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(40)>
    Public Property Measurement_Over_Under_Pins() As Boolean
        Get
            Measurement_Over_Under_Pins = m_blnMeasurementOverUnderPins
        End Get
        Set(Value As Boolean)
            m_blnMeasurementOverUnderPins = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnAlpha. Its four rows (a heading plus three values) are written only when the
    ''' document is not legacy.
    ''' </summary>
    <System.ComponentModel.Category("h Inspection"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(41)>
    Public Property Span_Measurement() As Boolean
        Get
            Span_Measurement = m_blnAlpha
        End Get
        Set(Value As Boolean)
            m_blnAlpha = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnGamma. Its heading and three value rows appear only for non-legacy documents.
    ''' </summary>
    <System.ComponentModel.Category("h Inspection"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(42)>
    Public Property Chordal_Tooth_Thickness_Measurement() As Boolean
        Get
            Chordal_Tooth_Thickness_Measurement = m_blnGamma
        End Get
        Set(Value As Boolean)
            m_blnGamma = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnEta. Its heading and two value rows are written only when not legacy.
    ''' </summary>
    <System.ComponentModel.Category("h Inspection"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(43)>
    Public Property Test_Radius() As Boolean
        Get
            Test_Radius = m_blnEta
        End Get
        Set(Value As Boolean)
            m_blnEta = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnBeta. It adds one row, and only for non-legacy documents.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(71)>
    Public Property Hob_Protuberance() As Boolean
        Get
            Hob_Protuberance = m_blnBeta
        End Get
        Set(Value As Boolean)
            m_blnBeta = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnDelta. When set on a non-legacy document, it adds ten rows: two headings,
    ''' each followed by Type, Diameter, Length and Amount.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(72)>
    Public Property Profile_Modification() As Boolean
        Get
            Profile_Modification = m_blnDelta
        End Get
        Set(Value As Boolean)
            m_blnDelta = Value
        End Set
    End Property

    ''' <summary>
    ''' In legacy mode a helical gear gets the quoted name "Pitch Diameter - Ref"; every other case
    ''' uses "Pitch Diameter".
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(82)>
    Public Property Diameter_Pitch() As Boolean
        Get
            Diameter_Pitch = m_blnDiameterPitch
        End Get
        Set(Value As Boolean)
            m_blnDiameterPitch = Value
        End Set
    End Property

    ''' <summary>
    ''' This follows the same legacy rule as pitch diameter: a legacy helical gear's quoted name
    ''' gains " - Ref".
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(89)>
    Public Property Diameter_Base() As Boolean
        Get
            Diameter_Base = m_blnDiameterBase
        End Get
        Set(Value As Boolean)
            m_blnDiameterBase = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnDiameterForm. It emits one "Form Diameter" row that is the same in every
    ''' mode.
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(90)>
    Public Property Diameter_True_Involute_Form() As Boolean
        Get
            Diameter_True_Involute_Form = m_blnDiameterForm
        End Get
        Set(Value As Boolean)
            m_blnDiameterForm = Value
        End Set
    End Property

    ''' <summary>
    ''' Its grid order (83) places it before Minor (84), but the output writes Form, then Minor,
    ''' then Major.
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(83)>
    Public Property Diameter_Major() As Boolean
        Get
            Diameter_Major = m_blnDiameterMajor
        End Get
        Set(Value As Boolean)
            m_blnDiameterMajor = Value
        End Set
    End Property

    ''' <summary>
    ''' This is a single row with the same quoted name in legacy and current modes.
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(84)>
    Public Property Diameter_Minor() As Boolean
        Get
            Diameter_Minor = m_blnDiameterMinor
        End Get
        Set(Value As Boolean)
            m_blnDiameterMinor = Value
        End Set
    End Property

    ''' <summary>
    ''' Order 80 is the lowest in its category. In legacy mode the quoted name becomes "Pinion
    ''' Number of Teeth" or "Gear Number of Teeth", depending on the document's Type property.
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(80)>
    Public Property Number_of_Teeth() As Boolean
        Get
            Number_of_Teeth = m_blnNumberofTeeth
        End Get
        Set(Value As Boolean)
            m_blnNumberofTeeth = Value
        End Set
    End Property

    ''' <summary>
    ''' Its order (101) is above Pitch_Diametral_Normal's (100), yet the output writes Diametral
    ''' Pitch before Normal Diametral Pitch.
    ''' </summary>
    <System.ComponentModel.Category("c Pitch"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(101)>
    Public Property Pitch_Diametral() As Boolean
        Get
            Pitch_Diametral = m_blnPitchDiametral
        End Get
        Set(Value As Boolean)
            m_blnPitchDiametral = Value
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(100)>
    Public Property Pitch_Diametral_Normal() As Boolean
        Get
            Pitch_Diametral_Normal = m_blnPitchDiametralNormal
        End Get
        Set(Value As Boolean)
            m_blnPitchDiametralNormal = Value
        End Set
    End Property

    ''' <summary>
    ''' Although it sits in the Pitch category, its row is written after Fillet Radius, well away
    ''' from the other pitch rows.
    ''' </summary>
    <System.ComponentModel.Category("c Pitch"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(104)>
    Public Property Circular_Pitch() As Boolean
        Get
            Circular_Pitch = m_blnPitchCircular
        End Get
        Set(Value As Boolean)
            m_blnPitchCircular = Value
        End Set
    End Property

    ''' <summary>
    ''' For legacy documents the quoted name becomes "Modular Pitch"; the label stays "Module:".
    ''' </summary>
    <System.ComponentModel.Category("c Pitch"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(103)>
    Public Property Module_Transverse() As Boolean
        Get
            Module_Transverse = m_blnModuleTransverse
        End Get
        Set(Value As Boolean)
            m_blnModuleTransverse = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnModuleNormal. For legacy documents the quoted name becomes "Normal Modular
    ''' Pitch".
    ''' </summary>
    <System.ComponentModel.Category("c Pitch"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(102)>
    Public Property Normal_Module() As Boolean
        Get
            Normal_Module = m_blnModuleNormal
        End Get
        Set(Value As Boolean)
            m_blnModuleNormal = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most properties here, this one and the other pressure angle carry no PropertyOrder
    ''' value. Its row name is the same in both modes.
    ''' </summary>
    <System.ComponentModel.Category("f Pressure Angles"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> Public Property Pressure_Angle() As Boolean
        Get
            Pressure_Angle = m_blnPressureAngle
        End Get
        Set(Value As Boolean)
            m_blnPressureAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Its row is written right after Pressure Angle, with no legacy variant.
    ''' </summary>
    <System.ComponentModel.Category("f Pressure Angles"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> Public Property Pressure_Angle_Normal() As Boolean
        Get
            Pressure_Angle_Normal = m_blnPressureAngleNormal
        End Get
        Set(Value As Boolean)
            m_blnPressureAngleNormal = Value
        End Set
    End Property

    ''' <summary>
    ''' This row is written only when blnHelical is True. Legacy documents get the quoted name
    ''' "Helical Angle - Ref".
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(85)>
    Public Property Helix_Angle() As Boolean
        Get
            Helix_Angle = m_blnHelixAngle
        End Get
        Set(Value As Boolean)
            m_blnHelixAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' This is helical only; legacy documents use the quoted name "Hand of Helix".
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(86)>
    Public Property Helix_Direction() As Boolean
        Get
            Helix_Direction = m_blnHelixDirection
        End Get
        Set(Value As Boolean)
            m_blnHelixDirection = Value
        End Set
    End Property

    ''' <summary>
    ''' This row is written only for helical gears, under the same quoted name "Lead" in every mode.
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(87)>
    Public Property Lead() As Boolean
        Get
            Lead = m_blnLead
        End Get
        Set(Value As Boolean)
            m_blnLead = Value
        End Set
    End Property

    ''' <summary>
    ''' In current mode this emits two rows, thickness and normal thickness. In legacy mode it emits
    ''' one row, quoted "Axial Tooth Thickness" for helical gears and "Tooth Thickness" otherwise.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(67)>
    Public Property Tooth_Thickness() As Boolean
        Get
            Tooth_Thickness = m_blnToothThickness
        End Get
        Set(Value As Boolean)
            m_blnToothThickness = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid shows this switch, but CreateAnnotationString never reads it. The normal-thickness
    ''' row follows Tooth_Thickness instead.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(68)>
    Public Property Tooth_Thickness_Normal() As Boolean
        Get
            Tooth_Thickness_Normal = m_blnToothThicknessNormal
        End Get
        Set(Value As Boolean)
            m_blnToothThicknessNormal = Value
        End Set
    End Property

    ''' <summary>
    ''' Order 70. The row is written after Hob Protuberance and before Circular Pitch in every mode.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(70)>
    Public Property Fillet_Radius() As Boolean
        Get
            Fillet_Radius = m_blnFilletRadius
        End Get
        Set(Value As Boolean)
            m_blnFilletRadius = Value
        End Set
    End Property

    ''' <summary>
    ''' Addendum, Dedendum and Whole Depth (orders 60 to 62) are written consecutively, with
    ''' identical names in both modes.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(60)>
    Public Property Addendum() As Boolean
        Get
            Addendum = m_blnAddendum
        End Get
        Set(Value As Boolean)
            m_blnAddendum = Value
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(61)>
    Public Property Dedendum() As Boolean
        Get
            Dedendum = m_blnDedendum
        End Get
        Set(Value As Boolean)
            m_blnDedendum = Value
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(62)>
    Public Property Whole_Depth() As Boolean
        Get
            Whole_Depth = m_blnWholeDepth
        End Get
        Set(Value As Boolean)
            m_blnWholeDepth = Value
        End Set
    End Property

    ''' <summary>
    ''' Its order (64) is above the coefficient's (63), but the output writes the modification row
    ''' first, with no legacy variant.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(64)>
    Public Property Addendum_Modification() As Boolean
        Get
            Addendum_Modification = m_blnModificationAddendum
        End Get
        Set(Value As Boolean)
            m_blnModificationAddendum = Value
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(63)>
    Public Property Addendum_Modification_Coefficient() As Boolean
        Get
            Addendum_Modification_Coefficient = m_blnModificationAddendumCoefficient
        End Get
        Set(Value As Boolean)
            m_blnModificationAddendumCoefficient = Value
        End Set
    End Property

    ''' <summary>
    ''' For legacy documents the quoted name is "Back Lash", while the label stays "Backlash:".
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(65)>
    Public Property Backlash() As Boolean
        Get
            Backlash = m_blnBacklash
        End Get
        Set(Value As Boolean)
            m_blnBacklash = Value
        End Set
    End Property

    ''' <summary>
    ''' In legacy mode the quoted name gains " - Pinion" or " - Gear", chosen by the Type custom
    ''' property read at the start of CreateAnnotationString.
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(93)>
    Public Property Topping_Adjustment() As Boolean
        Get
            Topping_Adjustment = m_blnToppingAdjustment
        End Get
        Set(Value As Boolean)
            m_blnToppingAdjustment = Value
        End Set
    End Property

    ''' <summary>
    ''' This is backed by the OptionalField member. It is never written for legacy documents, even
    ''' when the flag is True.
    ''' </summary>
    <System.ComponentModel.Category("e Gear Geometry Data"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document."), OrderedPropertyGrid.PropertyOrder(94)>
    Public Property Tooth_Tip_Radius() As Boolean
        Get
            Tooth_Tip_Radius = m_blnToothTipRadius
        End Get
        Set(Value As Boolean)
            m_blnToothTipRadius = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnAGMAQualityClass. It writes nine rows in either mode; legacy mode changes
    ''' several quoted names and swaps the eighth row for Total Index Tolerance.
    ''' </summary>
    <System.ComponentModel.Category("j Tolerances"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> Public Property ANSI_AGMA_2000_A88_Tolerances() As Boolean
        Get
            ANSI_AGMA_2000_A88_Tolerances = m_blnAGMAQualityClass
        End Get
        Set(Value As Boolean)
            m_blnAGMAQualityClass = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnToleranceToothThickness. It writes twelve rows, and only for non-legacy
    ''' documents.
    ''' </summary>
    <System.ComponentModel.Category("j Tolerances"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> Public Property ANSI_AGMA_2015_1_A01_Tolerances() As Boolean
        Get
            ANSI_AGMA_2015_1_A01_Tolerances = m_blnToleranceToothThickness
        End Get
        Set(Value As Boolean)
            m_blnToleranceToothThickness = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnEpsilon. It adds five rows, and only when the document is not legacy.
    ''' </summary>
    <System.ComponentModel.Category("j Tolerances"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> Public Property DIN_Tolerances() As Boolean
        Get
            DIN_Tolerances = m_blnEpsilon
        End Get
        Set(Value As Boolean)
            m_blnEpsilon = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnTheta. It adds ten rows for non-legacy documents only.
    ''' </summary>
    <System.ComponentModel.Category("j Tolerances"), System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> Public Property ISO_Tolerances() As Boolean
        Get
            ISO_Tolerances = m_blnTheta
        End Get
        Set(Value As Boolean)
            m_blnTheta = Value
        End Set
    End Property

    'DESCRIPTION:   Create a string of annotations according to settings
    Public Function CreateAnnotationString(strHeader As String, blnHelical As Boolean, myType As Spur.ExternalInternalRack, myLegacy As Boolean) As String
        ' The result is built by appending one line per selected item. Each line is
        ' Default1.CadCase of a label padded to b characters, then strHeader, then a name in
        ' double quotes (Chr(34)), then vbNewLine. With no item selected it returns an empty
        ' string; otherwise it ends with a newline. For example, with the constructor defaults on
        ' a non-legacy spur with myType External, it produces fifteen lines: eleven single rows,
        ' then the pin heading with Min, Max and Pin Diameter.
        Dim strString, strTemp As String
        Dim b As Short
        ' This stays False unless a legacy-tagged document says it is a pinion. It only matters
        ' inside legacy branches, so current-mode output never depends on it.
        Dim blnIsPinion As Boolean
        strString = ""
        strTemp = ""
        ' This is the pad width for labels. "Addendum:" (9 characters) gains 28 spaces, and
        ' "Cumulative Pitch Deviation Tolerance:" (37) gains none. Longer labels such as "Tooth to
        ' Tooth Radial Composite Deviation ISO:" (46) pass through PadRight unchanged, so their
        ' strHeader starts further right.
        b = 37

        blnIsPinion = False

        'for legacy files, adjust text for pinion
        Dim part As Object
        ' The document comes back as Object, so the CustomInfo calls below are late-bound. If it
        ' is Nothing or not a PartDoc, TypeOf yields False and the caller's myLegacy and a
        ' non-pinion state stand.
        part = CadRoutines.GetOpenCADDoc()
        If TypeOf part Is SldWorks.PartDoc Then
            ' A match here forces legacy naming even when the caller passed False; a caller's True
            ' is never turned back to False. Parameters are ByVal by default, so the change is
            ' local to this call.
            If part.CustomInfo("ProductType") = "Spur/Helical" Then          'legacy tag
                myLegacy = True
                ' A Type of "Pinion" selects the pinion wording for teeth count and topping; any
                ' other value gives the gear wording.
                If part.CustomInfo("Type") = "Pinion" Then
                    blnIsPinion = True
                End If
            End If
        End If

        'place annotation "tags" in string
        If Gear_Standard Then strString = strString & Default1.CadCase("Gear Standard:".PadRight(b)) & strHeader & Chr(34) & "Gear Standard" & Chr(34) & vbNewLine

        ' The label is the same in all three cases; only the quoted name changes, and for legacy
        ' documents it depends on blnIsPinion.
        If Number_of_Teeth Then
            If Not myLegacy Then           'not using legacy naming
                strString = strString & Default1.CadCase("Number of Teeth:".PadRight(b)) & strHeader & Chr(34) & "Number of Teeth" & Chr(34) & vbNewLine
            Else
                If blnIsPinion Then
                    strString = strString & Default1.CadCase("Number of Teeth:".PadRight(b)) & strHeader & Chr(34) & "Pinion Number of Teeth" & Chr(34) & vbNewLine
                Else
                    strString = strString & Default1.CadCase("Number of Teeth:".PadRight(b)) & strHeader & Chr(34) & "Gear Number of Teeth" & Chr(34) & vbNewLine
                End If
            End If
        End If

        ' Both pitch rows use the same quoted names in every mode, so no legacy check is needed.
        If Pitch_Diametral Then strString = strString & Default1.CadCase("Diametral Pitch:".PadRight(b)) & strHeader & Chr(34) & "Diametral Pitch" & Chr(34) & vbNewLine
        If Pitch_Diametral_Normal Then strString = strString & Default1.CadCase("Normal Diametral Pitch:".PadRight(b)) & strHeader & Chr(34) & "Normal Diametral Pitch" & Chr(34) & vbNewLine

        ' Module and Normal Module change only their quoted names for legacy documents, adding
        ' "Modular Pitch".
        If Module_Transverse Then
            If Not myLegacy Then                                                'not using legacy naming
                strString = strString & Default1.CadCase("Module:".PadRight(b)) & strHeader & Chr(34) & "Module" & Chr(34) & vbNewLine
            Else
                strString = strString & Default1.CadCase("Module:".PadRight(b)) & strHeader & Chr(34) & "Modular Pitch" & Chr(34) & vbNewLine
            End If
        End If

        If Normal_Module Then
            If Not myLegacy Then                                        'not using legacy naming
                strString = strString & Default1.CadCase("Normal Module:".PadRight(b)) & strHeader & Chr(34) & "Normal Module" & Chr(34) & vbNewLine
            Else
                strString = strString & Default1.CadCase("Normal Module:".PadRight(b)) & strHeader & Chr(34) & "Normal Modular Pitch" & Chr(34) & vbNewLine
            End If
        End If

        ' Both pressure angle rows are independent of the legacy and helical state.
        If Pressure_Angle Then strString = strString & Default1.CadCase("Pressure Angle:".PadRight(b)) & strHeader & Chr(34) & "Pressure Angle" & Chr(34) & vbNewLine
        If Pressure_Angle_Normal Then strString = strString & Default1.CadCase("Normal Pressure Angle:".PadRight(b)) & strHeader & Chr(34) & "Normal Pressure Angle" & Chr(34) & vbNewLine

        ' The helical flag matters here only in legacy mode, where it appends " - Ref"; current
        ' mode always uses the plain name.
        If Diameter_Pitch Then
            If Not myLegacy Then
                strString = strString & Default1.CadCase("Pitch Diameter:".PadRight(b)) & strHeader & Chr(34) & "Pitch Diameter" & Chr(34) & vbNewLine
            Else
                If blnHelical Then
                    strString = strString & Default1.CadCase("Pitch Diameter:".PadRight(b)) & strHeader & Chr(34) & "Pitch Diameter - Ref" & Chr(34) & vbNewLine
                Else
                    strString = strString & Default1.CadCase("Pitch Diameter:".PadRight(b)) & strHeader & Chr(34) & "Pitch Diameter" & Chr(34) & vbNewLine
                End If
            End If
        End If

        ' Base diameter mirrors the pitch diameter branching exactly.
        If Diameter_Base Then
            If Not myLegacy Then
                strString = strString & Default1.CadCase("Base Diameter:".PadRight(b)) & strHeader & Chr(34) & "Base Diameter" & Chr(34) & vbNewLine
            Else
                If blnHelical Then
                    strString = strString & Default1.CadCase("Base Diameter:".PadRight(b)) & strHeader & Chr(34) & "Base Diameter - Ref" & Chr(34) & vbNewLine
                Else
                    strString = strString & Default1.CadCase("Base Diameter:".PadRight(b)) & strHeader & Chr(34) & "Base Diameter" & Chr(34) & vbNewLine
                End If
            End If
        End If

        ' These three rows are unconditional on mode, written in the sequence Form, Minor, Major.
        If Diameter_True_Involute_Form Then strString = strString & Default1.CadCase("Form Diameter:".PadRight(b)) & strHeader & Chr(34) & "Form Diameter" & Chr(34) & vbNewLine
        If Diameter_Minor Then strString = strString & Default1.CadCase("Minor Diameter:".PadRight(b)) & strHeader & Chr(34) & "Minor Diameter" & Chr(34) & vbNewLine
        If Diameter_Major Then strString = strString & Default1.CadCase("Major Diameter:".PadRight(b)) & strHeader & Chr(34) & "Major Diameter" & Chr(34) & vbNewLine

        ' These rows are the same in legacy and current modes.
        If Addendum Then strString = strString & Default1.CadCase("Addendum:".PadRight(b)) & strHeader & Chr(34) & "Addendum" & Chr(34) & vbNewLine
        If Dedendum Then strString = strString & Default1.CadCase("Dedendum:".PadRight(b)) & strHeader & Chr(34) & "Dedendum" & Chr(34) & vbNewLine
        If Whole_Depth Then strString = strString & Default1.CadCase("Whole Depth:".PadRight(b)) & strHeader & Chr(34) & "Whole Depth" & Chr(34) & vbNewLine

        If Tooth_Thickness Then
            If Not myLegacy Then
                strString = strString & Default1.CadCase("Tooth Thickness:".PadRight(b)) & strHeader & Chr(34) & "Tooth Thickness" & Chr(34) & vbNewLine
                ' This second row depends only on Tooth_Thickness being set, so current-mode
                ' output always pairs the two.
                strString = strString & Default1.CadCase("Tooth Thickness Normal:".PadRight(b)) & strHeader & Chr(34) & "Tooth Thickness Normal" & Chr(34) & vbNewLine
            Else
                If blnHelical Then
                    ' Legacy helical gears use the axial wording, and no normal-thickness row is
                    ' written in legacy mode.
                    strString = strString & Default1.CadCase("Tooth Thickness:".PadRight(b)) & strHeader & Chr(34) & "Axial Tooth Thickness" & Chr(34) & vbNewLine
                Else
                    strString = strString & Default1.CadCase("Tooth Thickness:".PadRight(b)) & strHeader & Chr(34) & "Tooth Thickness" & Chr(34) & vbNewLine
                End If
            End If

        End If

        ' Both operands are Boolean, so And yields True only when the flag is set and the document
        ' is not legacy.
        If Hob_Protuberance And Not myLegacy Then strString = strString & Default1.CadCase("Hob Protuberance:".PadRight(b)) & strHeader & Chr(34) & "Hob Protuberance" & Chr(34) & vbNewLine

        If Fillet_Radius Then strString = strString & Default1.CadCase("Fillet Radius:".PadRight(b)) & strHeader & Chr(34) & "Fillet Radius" & Chr(34) & vbNewLine

        ' Circular pitch is written here, after fillet radius, rather than with the other pitch
        ' rows.
        If Circular_Pitch Then strString = strString & Default1.CadCase("Circular Pitch:".PadRight(b)) & strHeader & Chr(34) & "Circular Pitch" & Chr(34) & vbNewLine

        If Backlash Then
            If Not myLegacy Then
                strString = strString & Default1.CadCase("Backlash:".PadRight(b)) & strHeader & Chr(34) & "Backlash" & Chr(34) & vbNewLine
            Else
                ' Only the quoted name takes the legacy spelling; the label is unchanged.
                strString = strString & Default1.CadCase("Backlash:".PadRight(b)) & strHeader & Chr(34) & "Back Lash" & Chr(34) & vbNewLine      'legacy naming
            End If
        End If

        ' Addendum modification and its coefficient have no legacy variant and do not depend on
        ' the helical flag.
        If Addendum_Modification Then strString = strString & Default1.CadCase("Addendum Modification:".PadRight(b)) & strHeader & Chr(34) & "Addendum Modification" & Chr(34) & vbNewLine
        If Addendum_Modification_Coefficient Then strString = strString & Default1.CadCase("Addendum Modification Coefficient:".PadRight(b)) & strHeader & Chr(34) & "Addendum Modification Coefficient" & Chr(34) & vbNewLine

        ' With blnHelical False, nothing is written even if the flag is set, so a spur never shows
        ' helix rows.
        If Helix_Angle And blnHelical Then
            If Not myLegacy Then
                strString = strString & Default1.CadCase("Helix Angle:".PadRight(b)) & strHeader & Chr(34) & "Helix Angle" & Chr(34) & vbNewLine
            Else
                strString = strString & Default1.CadCase("Helix Angle:".PadRight(b)) & strHeader & Chr(34) & "Helical Angle - Ref" & Chr(34) & vbNewLine     'legacy naming
            End If
        End If

        If Helix_Direction And blnHelical Then
            If Not myLegacy Then
                strString = strString & Default1.CadCase("Helix Direction:".PadRight(b)) & strHeader & Chr(34) & "Helix Direction" & Chr(34) & vbNewLine
            Else
                strString = strString & Default1.CadCase("Helix Direction:".PadRight(b)) & strHeader & Chr(34) & "Hand of Helix" & Chr(34) & vbNewLine   'legacy naming
            End If
        End If

        ' Lead has no legacy variant and only requires the helical state.
        If Lead And blnHelical Then strString = strString & Default1.CadCase("Lead:".PadRight(b)) & strHeader & Chr(34) & "Lead" & Chr(34) & vbNewLine

        'If legacy, adjust tolerance with different tags
        If ANSI_AGMA_2000_A88_Tolerances Then
            ' In current mode, the ninth row pairs the label "Tooth Thickness Tolerance:" with the
            ' quoted name "Tolerance Tooth Thickness". With DIN also on, the same label therefore
            ' appears twice with different names.
            If Not myLegacy Then
                strString = strString & Default1.CadCase("AGMA Quality Class:".PadRight(b)) & strHeader & Chr(34) & "AGMA Quality Class" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Code Tooth Thickness:".PadRight(b)) & strHeader & Chr(34) & "Code Tooth Thickness" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Radial Runout:".PadRight(b)) & strHeader & Chr(34) & "Radial Runout" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Pitch Variation:".PadRight(b)) & strHeader & Chr(34) & "Pitch Variation" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Profile:".PadRight(b)) & strHeader & Chr(34) & "Profile" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Tooth Alignment:".PadRight(b)) & strHeader & Chr(34) & "Tooth Alignment" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Total Composite:".PadRight(b)) & strHeader & Chr(34) & "Total Composite" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Tooth to Tooth Composite:".PadRight(b)) & strHeader & Chr(34) & "Tooth to Tooth Composite" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Tooth Thickness Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Tolerance Tooth Thickness" & Chr(34) & vbNewLine
            Else        'legacy file
                strString = strString & Default1.CadCase("AGMA Quality Class:".PadRight(b)) & strHeader & Chr(34) & "AGMA Quality Class" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Code Tooth Thickness:".PadRight(b)) & strHeader & Chr(34) & "Code Tooth Thickness" & Chr(34) & vbNewLine
                ' The legacy rows keep the current labels, but Radial Runout, Profile, Tooth
                ' Alignment and Total Composite use different quoted names.
                strString = strString & Default1.CadCase("Radial Runout:".PadRight(b)) & strHeader & Chr(34) & "Max Runout" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Pitch Variation:".PadRight(b)) & strHeader & Chr(34) & "Pitch Variation" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Profile:".PadRight(b)) & strHeader & Chr(34) & "Profile Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Tooth Alignment:".PadRight(b)) & strHeader & Chr(34) & "Tooth Alignment Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Total Composite:".PadRight(b)) & strHeader & Chr(34) & "Total Composite Tolerance" & Chr(34) & vbNewLine
                ' The legacy list replaces the Tooth to Tooth Composite row with Total Index
                ' Tolerance, so the row count stays at nine.
                strString = strString & Default1.CadCase("Total Index Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Total Index Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Tooth Thickness Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Tooth Thickness Tolerance" & Chr(34) & vbNewLine
            End If

        End If

        ' The whole 2015, DIN and ISO group is skipped for legacy documents, whatever their flags
        ' say.
        If Not myLegacy Then     'these tolerances are new to this file type and not available in legacy
            If ANSI_AGMA_2015_1_A01_Tolerances Then
                ' When both AGMA tolerance flags are on, this writes a second "AGMA Quality Class"
                ' row identical to the one above.
                strString = strString & Default1.CadCase("AGMA Quality Class:".PadRight(b)) & strHeader & Chr(34) & "AGMA Quality Class" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Cumulative Pitch Deviation Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Cumulative Pitch Deviation Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Diameter Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Diameter Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Helix Form Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Helix Form Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Helix Slope Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Helix Slope Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Helix Tolerance Total:".PadRight(b)) & strHeader & Chr(34) & "Helix Tolerance Total" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Profile Form Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Profile Form Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Profile Slope Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Profile Slope Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Profile Tolerance Total:".PadRight(b)) & strHeader & Chr(34) & "Profile Tolerance Total" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Single Flank Composite Tolerance T2T:".PadRight(b)) & strHeader & Chr(34) & "Single Flank Composite Tolerance T2T" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Single Flank Composite Tolerance Total:".PadRight(b)) & strHeader & Chr(34) & "Single Flank Composite Tolerance Total" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Single Pitch Deviation Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Single Pitch Deviation Tolerance" & Chr(34) & vbNewLine
            End If

            If DIN_Tolerances Then
                ' The DIN rows are independent of the AGMA rows and can be combined with them.
                strString = strString & Default1.CadCase("Gear Tooth Quality:".PadRight(b)) & strHeader & Chr(34) & "Gear Tooth Quality" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Series Allowance:".PadRight(b)) & strHeader & Chr(34) & "Series Allowance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Series Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Series Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Tooth Thickness Tolerance:".PadRight(b)) & strHeader & Chr(34) & "Tooth Thickness Tolerance" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Upper Tooth Thickness Allowance:".PadRight(b)) & strHeader & Chr(34) & "Upper Tooth Thickness Allowance" & Chr(34) & vbNewLine
            End If

            If ISO_Tolerances Then
                ' Several ISO labels exceed the pad width, so those lines carry no padding.
                strString = strString & Default1.CadCase("Accuracy Grade ISO:".PadRight(b)) & strHeader & Chr(34) & "Accuracy Grade ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Number of Successive Pitches:".PadRight(b)) & strHeader & Chr(34) & "Number of Successive Pitches" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Reference Diameter ISO:".PadRight(b)) & strHeader & Chr(34) & "Reference Diameter ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Single Pitch Deviation ISO:".PadRight(b)) & strHeader & Chr(34) & "Single Pitch Deviation ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Cumulative Pitch Deviation ISO:".PadRight(b)) & strHeader & Chr(34) & "Cumulative Pitch Deviation ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Total Profile Deviation ISO:".PadRight(b)) & strHeader & Chr(34) & "Total Profile Deviation ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Total Helix Deviation ISO:".PadRight(b)) & strHeader & Chr(34) & "Total Helix Deviation ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Total Radial Composite Deviation ISO:".PadRight(b)) & strHeader & Chr(34) & "Total Radial Composite Deviation ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Tooth to Tooth Radial Composite Deviation ISO:".PadRight(b)) & strHeader & Chr(34) & "Tooth to Tooth Radial Composite Deviation ISO" & Chr(34) & vbNewLine
                strString = strString & Default1.CadCase("Runout Tolerance ISO:".PadRight(b)) & strHeader & Chr(34) & "Runout Tolerance ISO" & Chr(34) & vbNewLine
            End If
        End If

        If Topping_Adjustment Then

            ' Current mode writes one fixed name. Legacy mode appends the pinion or gear suffix
            ' chosen from blnIsPinion.
            If Not myLegacy Then      'change tag in legacy files
                strString = strString & Default1.CadCase("Topping Adjustment:".PadRight(b)) & strHeader & Chr(34) & "Topping Adjustment" & Chr(34) & vbNewLine
            Else
                If blnIsPinion Then
                    strString = strString & Default1.CadCase("Topping Adjustment:".PadRight(b)) & strHeader & Chr(34) & "Topping Adjustment - Pinion" & Chr(34) & vbNewLine   'legacy naming
                Else
                    strString = strString & Default1.CadCase("Topping Adjustment:".PadRight(b)) & strHeader & Chr(34) & "Topping Adjustment - Gear" & Chr(34) & vbNewLine   'legacy naming
                End If
            End If
        End If

        If Tooth_Tip_Radius Then
            ' Nothing is written for legacy documents, so the flag has no effect there.
            If Not myLegacy Then         'new item - tag must not exist in legacy
                strString = strString & Default1.CadCase("Tooth Tip Radius:".PadRight(b)) & strHeader & Chr(34) & "Tooth Tip Radius" & Chr(34) & vbNewLine
            End If
        End If

        ' The helical flag picks the wording: balls for helical gears, pins for spurs. The row
        ' layout is otherwise the same.
        If blnHelical Then
            If Measurement_Over_Under_Pins Then
                If Not myLegacy Then            'current Inspection information
                    If myType = Spur.ExternalInternalRack.External Then
                        ' This heading's quoted part is a single space, while the other heading
                        ' rows in this section use an empty pair of quotes.
                        strString = strString & Default1.CadCase("Measurement Over Balls:".PadRight(b)) & strHeader & Chr(34) & " " & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Min:".PadRight(b)) & strHeader & Chr(34) & "Measurement Over Balls - Min" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Max:".PadRight(b)) & strHeader & Chr(34) & "Measurement Over Balls - Max" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Ball Diameter:".PadRight(b)) & strHeader & Chr(34) & "Ball Diameter" & Chr(34) & vbNewLine
                    ElseIf myType = Spur.ExternalInternalRack.Internal Then
                        ' Internal gears use "Between" wording. Any type other than External or
                        ' Internal falls to the empty Else and adds nothing.
                        strString = strString & Default1.CadCase("Measurement Between Balls:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Min:".PadRight(b)) & strHeader & Chr(34) & "Measurement Between Balls - Min" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Max:".PadRight(b)) & strHeader & Chr(34) & "Measurement Between Balls - Max" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Ball Diameter:".PadRight(b)) & strHeader & Chr(34) & "Ball Diameter" & Chr(34) & vbNewLine
                    Else        'should never happen...
                    End If
                Else    'legacy tags
                    ' Legacy documents get a single Measurement row instead of separate Min and
                    ' Max rows, and keep the ball diameter row.
                    If myType = Spur.ExternalInternalRack.External Then
                        strString = strString & Default1.CadCase("Measurement Over Balls:".PadRight(b)) & strHeader & Chr(34) & " " & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Measurement:".PadRight(b)) & strHeader & Chr(34) & "Measurement Over Balls" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Ball Diameter:".PadRight(b)) & strHeader & Chr(34) & "Ball Diameter" & Chr(34) & vbNewLine
                    ElseIf myType = Spur.ExternalInternalRack.Internal Then
                        strString = strString & Default1.CadCase("Measurement Between Balls:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Measurement:".PadRight(b)) & strHeader & Chr(34) & "Measurement Between Balls" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Ball Diameter:".PadRight(b)) & strHeader & Chr(34) & "Ball Diameter" & Chr(34) & vbNewLine
                    Else        'should never happen...
                    End If
                End If
            End If
        Else        'this is a spur
            If Measurement_Over_Under_Pins Then
                If Not myLegacy Then            'current Inspection information
                    If myType = Spur.ExternalInternalRack.External Then
                        ' For spurs, every heading row, including the external one, carries an
                        ' empty pair of quotes.
                        strString = strString & Default1.CadCase("Measurement Over Pins:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Min:".PadRight(b)) & strHeader & Chr(34) & "Measurement Over Pins - Min" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Max:".PadRight(b)) & strHeader & Chr(34) & "Measurement Over Pins - Max" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Pin Diameter:".PadRight(b)) & strHeader & Chr(34) & "Pin Diameter" & Chr(34) & vbNewLine
                    ElseIf myType = Spur.ExternalInternalRack.Internal Then
                        strString = strString & Default1.CadCase("Measurement Between Pins:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Min:".PadRight(b)) & strHeader & Chr(34) & "Measurement Between Pins - Min" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Max:".PadRight(b)) & strHeader & Chr(34) & "Measurement Between Pins - Max" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Pin Diameter:".PadRight(b)) & strHeader & Chr(34) & "Pin Diameter" & Chr(34) & vbNewLine
                    Else        'should never happen...
                    End If
                Else    'legacy tags
                    ' The legacy spur layout mirrors the legacy helical one, with one Measurement
                    ' row plus Pin Diameter.
                    If myType = Spur.ExternalInternalRack.External Then
                        strString = strString & Default1.CadCase("Measurement Over Pins:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Measurement:".PadRight(b)) & strHeader & Chr(34) & "Measurement Over Pins" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Pin Diameter:".PadRight(b)) & strHeader & Chr(34) & "Pin Diameter" & Chr(34) & vbNewLine
                    ElseIf myType = Spur.ExternalInternalRack.Internal Then
                        strString = strString & Default1.CadCase("Measurement Between Pins:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Measurement:".PadRight(b)) & strHeader & Chr(34) & "Measurement Between Pins" & Chr(34) & vbNewLine
                        strString = strString & Default1.CadCase("      Pin Diameter:".PadRight(b)) & strHeader & Chr(34) & "Pin Diameter" & Chr(34) & vbNewLine
                    Else        'should never happen...
                    End If
                End If
            End If
        End If

        ' This block writes a heading plus three indented rows. The six leading spaces count
        ' toward the 37-character pad.
        If Span_Measurement And Not myLegacy Then
            strString = strString & Default1.CadCase("Span Measurement:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Teeth to Gage Over:".PadRight(b)) & strHeader & Chr(34) & "Span Measurement Teeth to Gage Over" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Measurement:".PadRight(b)) & strHeader & Chr(34) & "Span Measurement" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Minimum:".PadRight(b)) & strHeader & Chr(34) & "Span Measurement Minimum" & Chr(34) & vbNewLine
        End If

        ' Chordal tooth thickness has a heading and three value rows, and is written only for
        ' current documents.
        If Chordal_Tooth_Thickness_Measurement And Not myLegacy Then
            strString = strString & Default1.CadCase("Chordal Tooth Thickness:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Reference Circle:".PadRight(b)) & strHeader & Chr(34) & "Chordal Tooth Reference Circle" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Height:".PadRight(b)) & strHeader & Chr(34) & "Chordal Tooth Height" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Thickness:".PadRight(b)) & strHeader & Chr(34) & "Chordal Tooth Thickness" & Chr(34) & vbNewLine
        End If

        ' The indented "Test Master Gear Pitch Diameter:" label is 38 characters, so PadRight adds
        ' nothing to it.
        If Test_Radius And Not myLegacy Then
            strString = strString & Default1.CadCase("Test Radius:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Test Master Gear Pitch Diameter:".PadRight(b)) & strHeader & Chr(34) & "Test Master Gear Pitch Diameter" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Test Radius:".PadRight(b)) & strHeader & Chr(34) & "Test Radius" & Chr(34) & vbNewLine
        End If

        ' The above-pitch-line (APL) and below-pitch-line (BPL) groups are written together. Each
        ' is a heading followed by Type, Diameter, Length and Amount.
        If Profile_Modification And Not myLegacy Then
            strString = strString & Default1.CadCase("Profile Modification Above Pitch Line:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Type:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile APL Type" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Diameter:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile APL Diameter" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Length:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile APL Length" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Amount:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile APL Amount" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("Profile Modification Below Pitch Line:".PadRight(b)) & strHeader & Chr(34) & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Type:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile BPL Type" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Diameter:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile BPL Diameter" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Length:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile BPL Length" & Chr(34) & vbNewLine
            strString = strString & Default1.CadCase("      Amount:".PadRight(b)) & strHeader & Chr(34) & "Modification Profile BPL Amount" & Chr(34) & vbNewLine
        End If

        ' The accumulated string is returned as-is; strTemp plays no part in it.
        CreateAnnotationString = strString
    End Function

End Class
