' Holds a set of on/off switches, shown in a property grid, that pick which spline data items go
' into a CAD annotation. CreateAnnotationStringINT turns them into text. Each public property
' reads and writes one private Boolean field. The function reads those properties in a fixed
' sequence and appends one or more lines for each enabled item. Each line is the padded label
' passed through CadCase, then the caller's header, then a quoted key. The myLegacy argument
' switches many keys to other spellings and drops the Designation, chordal and tolerance-standard
' groups.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

''' <summary>
''' Serializable makes the private fields, not the properties, the serialized data, so renaming a
''' field changes the stored shape. PropertySorter is the type converter a property grid uses for
''' this object.
''' </summary>
<Serializable()> _
        <TypeConverter(GetType(PropertySorter))> _
Public Class AnnotationSplineInternal
    ' Character code of the double quote that wraps each annotation key.
    Private Const Quote As Integer = 34

    ''' <summary>
    ''' Backs the Standard property. Field names don't match property names here, so find a property
    ''' by the field its getter returns.
    ''' </summary>
    Private m_blnTypeofFit As Boolean
    Private m_blnNumberofTeeth As Boolean
    Private m_blnPressureAngle As Boolean
    ''' <summary>
    ''' Backs Diameter_Base.
    ''' </summary>
    Private m_blnDiameterBaseRef As Boolean
    ''' <summary>
    ''' Backs Major_Minor_Diameters, which emits both the major and the minor diameter lines.
    ''' </summary>
    Private m_blnDiameterMajorMaximum As Boolean
    Private m_blnDiameterForm As Boolean
    Private m_blnDiameterMinor As Boolean
    Private m_blnSpaceWidthEffectiveMinimum As Boolean
    Private m_blnSpaceWidthEffectiveMaximum As Boolean
    ''' <summary>
    ''' Backs Measurement_Between_Pins.
    ''' </summary>
    Private m_blnMeasurementBetweenPinsMinimum As Boolean
    ''' <summary>
    ''' Backs Chordal_Measurement.
    ''' </summary>
    Private m_blnMeasurementBetweenPinsReference As Boolean
    Private m_blnSpaceWidthActualMinimum As Boolean
    Private m_blnSpaceWidthActualMaximum As Boolean
    ''' <summary>
    ''' Backs Diameter_Pitch.
    ''' </summary>
    Private m_blnDiameterPitchRef As Boolean
    Private m_blnPitchDiametral As Boolean
    Private m_blnFilletRadiusMinimum As Boolean
    Private m_blnQualityClass As Boolean
    ''' <summary>
    ''' Backs Pitch_Circular.
    ''' </summary>
    Private m_blnAlpha As Boolean
    ''' <summary>
    ''' Backs Tooth_Thickness, which emits the Space Width lines.
    ''' </summary>
    Private m_blnBeta As Boolean
    ''' <summary>
    ''' Backs Module_.
    ''' </summary>
    Private m_blnGamma As Boolean
    ''' <summary>
    ''' Backs Manufacturing_Method_DIN.
    ''' </summary>
    Private m_blnDelta As Boolean
    ''' <summary>
    ''' Backs AGMA_Standard.
    ''' </summary>
    Private m_blnEpsilon As Boolean
    ''' <summary>
    ''' Backs DIN_Standard.
    ''' </summary>
    Private m_blnZeta As Boolean
    ''' <summary>
    ''' Backs JIS_Standard.
    ''' </summary>
    Private m_blnEta As Boolean
    ''' <summary>
    ''' Backs Designation.
    ''' </summary>
    Private m_blnTheta As Boolean

    ''' <summary>
    ''' Sets every flag to True except Delta, Epsilon, Zeta and Eta. With these defaults,
    ''' CreateAnnotationStringINT returns 28 lines when myLegacy is False and 20 lines when it is
    ''' True.
    ''' </summary>
    Public Sub New() 'create annotationinternal For defaults
        m_blnTypeofFit = True
        m_blnNumberofTeeth = True
        m_blnPressureAngle = True
        m_blnDiameterBaseRef = True
        m_blnDiameterMajorMaximum = True
        m_blnDiameterForm = True
        m_blnDiameterMinor = True
        m_blnSpaceWidthEffectiveMinimum = True
        m_blnSpaceWidthEffectiveMaximum = True
        m_blnMeasurementBetweenPinsMinimum = True
        m_blnMeasurementBetweenPinsReference = True
        m_blnSpaceWidthActualMinimum = True
        m_blnSpaceWidthActualMaximum = True
        m_blnDiameterPitchRef = True
        m_blnPitchDiametral = True
        m_blnFilletRadiusMinimum = True
        m_blnQualityClass = True
        m_blnAlpha = True
        m_blnBeta = True
        m_blnGamma = True
        ' These four False defaults back Manufacturing_Method_DIN, AGMA_Standard, DIN_Standard and
        ' JIS_Standard, so a new instance emits none of the AGMA, DIN or JIS tolerance lines.
        m_blnDelta = False
        m_blnEpsilon = False
        m_blnZeta = False
        m_blnEta = False
        m_blnTheta = True
    End Sub

    ''' <summary>
    ''' The leading letter of each category name ("a", "c", "e", "g", "h", "j") sets where the group
    ''' falls when the grid sorts categories alphabetically. Keep the prefix when renaming a
    ''' category.
    ''' </summary>
    <Category("a Standard")>
    <PropertyOrder(400)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Designation As Boolean
        Get
            Return m_blnTheta
        End Get
        Set(value As Boolean)
            m_blnTheta = value
        End Set
    End Property

    ''' <summary>
    ''' One flag covers the Standard line and the Root and Fit line in normal mode. In legacy mode
    ''' it covers only Root and Fit.
    ''' </summary>
    <Category("a Standard")>
    <PropertyOrder(401)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Standard As Boolean
        Get
            Return m_blnTypeofFit
        End Get
        Set(value As Boolean)
            m_blnTypeofFit = value
        End Set
    End Property

    <Category("a Standard")>
    <PropertyOrder(402)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Manufacturing_Method_DIN As Boolean
        Get
            Return m_blnDelta
        End Get
        Set(value As Boolean)
            m_blnDelta = value
        End Set
    End Property

    ''' <summary>
    ''' Emits two lines, Diametral Pitch and Diametral Pitch Stub. In legacy mode the stub line's
    ''' key is "Stub Pitch".
    ''' </summary>
    <Category("c Pitch")>
    <PropertyOrder(410)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Pitch_Diametral As Boolean
        Get
            Return m_blnPitchDiametral
        End Get
        Set(value As Boolean)
            m_blnPitchDiametral = value
        End Set
    End Property

    ''' <summary>
    ''' The trailing underscore is needed because Module is a reserved word in Visual Basic.
    ''' </summary>
    <Category("c Pitch")>
    <PropertyOrder(412)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Module_ As Boolean
        Get
            Return m_blnGamma
        End Get
        Set(value As Boolean)
            m_blnGamma = value
        End Set
    End Property

    <Category("c Pitch")>
    <PropertyOrder(413)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Pitch_Circular As Boolean
        Get
            Return m_blnAlpha
        End Get
        Set(value As Boolean)
            m_blnAlpha = value
        End Set
    End Property

    <Category("e Spline Geometry Data")>
    <PropertyOrder(420)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Number_of_Teeth As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(value As Boolean)
            m_blnNumberofTeeth = value
        End Set
    End Property

    <Category("e Spline Geometry Data")>
    <PropertyOrder(421)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Pressure_Angle As Boolean
        Get
            Return m_blnPressureAngle
        End Get
        Set(value As Boolean)
            m_blnPressureAngle = value
        End Set
    End Property

    <Category("e Spline Geometry Data")>
    <PropertyOrder(423)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Diameter_Pitch As Boolean
        Get
            Return m_blnDiameterPitchRef
        End Get
        Set(value As Boolean)
            m_blnDiameterPitchRef = value
        End Set
    End Property

    ''' <summary>
    ''' A single flag drives four lines in normal mode (major and minor, maximum and minimum) and
    ''' two combined Max/Min lines in legacy mode.
    ''' </summary>
    <Category("e Spline Geometry Data")>
    <PropertyOrder(425)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Major_Minor_Diameters As Boolean
        Get
            Return m_blnDiameterMajorMaximum
        End Get
        Set(value As Boolean)
            m_blnDiameterMajorMaximum = value
        End Set
    End Property

    ''' <summary>
    ''' Besides the base diameter, this flag also emits the Diameter True Involute Form line. That
    ''' line's key is "Form Diameter" in legacy mode.
    ''' </summary>
    <Category("e Spline Geometry Data")>
    <PropertyOrder(430)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Diameter_Base As Boolean
        Get
            Return m_blnDiameterBaseRef
        End Get
        Set(value As Boolean)
            m_blnDiameterBaseRef = value
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(444)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Fillet_Radius_Minimum As Boolean
        Get
            Return m_blnFilletRadiusMinimum
        End Get
        Set(value As Boolean)
            m_blnFilletRadiusMinimum = value
        End Set
    End Property

    ''' <summary>
    ''' Although named for tooth thickness, this flag emits the Space Width lines: five in normal
    ''' mode, four with short "-Min/-Max" keys in legacy mode.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(449)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Tooth_Thickness As Boolean
        Get
            Return m_blnBeta
        End Get
        Set(value As Boolean)
            m_blnBeta = value
        End Set
    End Property

    <Category("h Inspection")>
    <PropertyOrder(461)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Measurement_Between_Pins As Boolean
        Get
            Return m_blnMeasurementBetweenPinsMinimum
        End Get
        Set(value As Boolean)
            m_blnMeasurementBetweenPinsMinimum = value
        End Set
    End Property

    ''' <summary>
    ''' Only honoured when myLegacy is False. Legacy output never contains chordal lines, whatever
    ''' this value is.
    ''' </summary>
    <Category("h Inspection")>
    <PropertyOrder(465)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property Chordal_Measurement As Boolean
        Get
            Return m_blnMeasurementBetweenPinsReference
        End Get
        Set(value As Boolean)
            m_blnMeasurementBetweenPinsReference = value
        End Set
    End Property

    ''' <summary>
    ''' This property and the DIN and JIS ones below are read only in non-legacy mode. Turning them
    ''' on has no effect on legacy output.
    ''' </summary>
    <Category("j Tolerances")>
    <PropertyOrder(470)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property AGMA_Standard As Boolean
        Get
            Return m_blnEpsilon
        End Get
        Set(value As Boolean)
            m_blnEpsilon = value
        End Set
    End Property

    <Category("j Tolerances")>
    <PropertyOrder(471)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property DIN_Standard As Boolean
        Get
            Return m_blnZeta
        End Get
        Set(value As Boolean)
            m_blnZeta = value
        End Set
    End Property

    <Category("j Tolerances")>
    <PropertyOrder(472)>
    <Description("Sets which items will be used during annotating a CAD document.")>
    Property JIS_Standard As Boolean
        Get
            Return m_blnEta
        End Get
        Set(value As Boolean)
            m_blnEta = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the annotation text by checking each flag in a fixed sequence and appending
    ''' CRLF-terminated lines of the form CadCase(padded label) &amp; strHeader &amp; quoted key.
    ''' The output order comes from this sequence, not from the grid's PropertyOrder values.
    ''' myLegacy keeps the labels mostly the same but changes many keys and skips some groups.
    ''' strHeader is inserted as given on every line.
    ''' </summary>
    Function CreateAnnotationStringINT(strHeader As String, myLegacy As Boolean) As String

        Dim strAnnotationItems As String = ""
        Dim strParameter As String = ""


        ' Labels are padded with spaces to 37 characters so the header and key start in the same
        ' column. For example, "Module:" is 7 characters and gets 30 spaces. PadRight never
        ' truncates, so a longer label keeps its full length.
        Dim shtPad As Int16 = 37

        ' Designation has no legacy form, so with myLegacy True nothing is written even when the
        ' flag is on.
        If Designation = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Designation:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Designation" & Chr(Quote) & vbCrLf
            End If
        End If

        ' Normal mode writes two lines. Legacy mode writes only the Root and Fit label, with the
        ' key "Type of Fit".
        If Standard = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Standard:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Standard" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Root and Fit:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Root and Fit" & Chr(Quote) & vbCrLf
            Else
                ' The label stays "Root and Fit:" while the key differs. Labels and keys vary
                ' independently between modes.
                strAnnotationItems = strAnnotationItems & CadCase("Root and Fit:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Type of Fit" & Chr(Quote) & vbCrLf
            End If
        End If

        ' Both modes emit the same two labels. Only the second key differs ("Diametral Pitch Stub"
        ' against "Stub Pitch").
        If Pitch_Diametral = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Diametral Pitch:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diametral Pitch" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diametral Pitch Stub:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diametral Pitch Stub" & Chr(Quote) & vbCrLf

            Else
                strAnnotationItems = strAnnotationItems & CadCase("Diametral Pitch:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diametral Pitch" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diametral Pitch Stub:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Stub Pitch" & Chr(Quote) & vbCrLf
            End If
        End If

        If Pitch_Circular = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Pitch Circular:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Pitch Circular" & Chr(Quote) & vbCrLf
            Else
                strAnnotationItems = strAnnotationItems & CadCase("Pitch Circular:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Circular Pitch" & Chr(Quote) & vbCrLf
            End If
        End If

        ' Module, Number of Teeth and Pressure Angle have a single form, so myLegacy is not
        ' consulted for them.
        If Module_ = True Then
            strAnnotationItems = strAnnotationItems & CadCase("Module:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Module" & Chr(Quote) & vbCrLf
        End If

        If Number_of_Teeth = True Then
            strAnnotationItems = strAnnotationItems & CadCase("Number of Teeth:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Number of Teeth" & Chr(Quote) & vbCrLf
        End If

        If Pressure_Angle = True Then
            strAnnotationItems = strAnnotationItems & CadCase("Pressure Angle:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Pressure Angle" & Chr(Quote) & vbCrLf
        End If

        ' Legacy mode appends "(Ref)" to the key but keeps the label "Pitch Diameter:".
        If Diameter_Pitch = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Pitch Diameter:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Pitch Diameter" & Chr(Quote) & vbCrLf

            Else
                strAnnotationItems = strAnnotationItems & CadCase("Pitch Diameter:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Pitch Diameter (Ref)" & Chr(Quote) & vbCrLf


            End If
        End If

        If Diameter_Base = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Base Diameter:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Base Diameter" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diameter True Involute Form:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diameter True Involute Form" & Chr(Quote) & vbCrLf

            Else
                strAnnotationItems = strAnnotationItems & CadCase("Base Diameter:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Base Diameter (Ref)" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diameter True Involute Form:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Form Diameter" & Chr(Quote) & vbCrLf

            End If
        End If

        ' Non-legacy output separates maximum and minimum into four lines. Legacy output merges
        ' each pair into one "Max/Min" line, with both label and key changed.
        If Major_Minor_Diameters = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Diameter Major Maximum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diameter Major Maximum" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diameter Major Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diameter Major Minimum" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diameter Minor Maximum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diameter Minor Maximum" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diameter Minor Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Diameter Minor Minimum" & Chr(Quote) & vbCrLf
            Else
                strAnnotationItems = strAnnotationItems & CadCase("Diameter Major Max/Min:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Major Diameter" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Diameter Minor Max/Min:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Minor Diameter" & Chr(Quote) & vbCrLf

            End If
        End If

        ' In legacy mode the "Space Width Basic" line has no counterpart, so legacy output has
        ' four lines here instead of five.
        If Tooth_Thickness = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Actual Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Space Width Actual Minimum" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Actual Maximum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Space Width Actual Maximum" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Effective Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Space Width Effective Minimum" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Effective Maximum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Space Width Effective Maximum" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Basic:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Space Width Basic" & Chr(Quote) & vbCrLf
            Else
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Actual Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "-Min Actual" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Actual Maximum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "-Max Actual" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Effective Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "-Min Effective" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Space Width Effective Maximum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "-Max Effective" & Chr(Quote) & vbCrLf

            End If
        End If


        ' Normal mode writes pin diameter plus three measurement lines. Legacy mode writes three
        ' lines and has no effective-maximum entry. There the Act Min label carries the key
        ' "Measurement Between Pins (Ref)".
        If Measurement_Between_Pins = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Pin Diameter:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Pin Diameter" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Measurement Between Pins Act Max:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Measurement Between Pins Act Max" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Measurement Between Pins Act Min:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Measurement Between Pins Act Min" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Measurement Between Pins Eff Max:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Measurement Between Pins Eff Max" & Chr(Quote) & vbCrLf
            Else
                strAnnotationItems = strAnnotationItems & CadCase("Pin Diameter:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Pin Diameter" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Measurement Between Pins Act Max:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Measurement Between Pins (Max)" & Chr(Quote) & vbCrLf
                strAnnotationItems = strAnnotationItems & CadCase("Measurement Between Pins Act Min:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Measurement Between Pins (Ref)" & Chr(Quote) & vbCrLf
            End If


        End If

        ' VB's And evaluates both sides, but both are plain Booleans, so the result matches
        ' AndAlso: lines appear only when the flag is on and myLegacy is False.
        If Chordal_Measurement = True And Not myLegacy Then

            strAnnotationItems = strAnnotationItems & CadCase("Chordal Measurement:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Chordal Measurement" & Chr(Quote) & vbCrLf
            ' This label is 39 characters, longer than the 37-character pad. PadRight adds no
            ' spaces, so this line's header starts two columns later than the others.
            strAnnotationItems = strAnnotationItems & CadCase("Chordal Measurement Teeth to Gage Over:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Chordal Measurement Teeth to Gage Over" & Chr(Quote) & vbCrLf

        End If

        ' Fillet radius is written after the inspection lines even though its grid category ("g
        ' Tooth Form") sorts before them. Moving blocks here reorders the output text.
        If Fillet_Radius_Minimum = True Then
            If Not myLegacy Then
                strAnnotationItems = strAnnotationItems & CadCase("Fillet Radius Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Fillet Radius Minimum" & Chr(Quote) & vbCrLf
            Else
                strAnnotationItems = strAnnotationItems & CadCase("Fillet Radius Minimum:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Fillet Radius (Min)" & Chr(Quote) & vbCrLf
            End If
        End If

        ' Writes three AGMA lines, only in non-legacy mode. The AGMA, DIN and JIS blocks are
        ' independent, so enabling several emits all of their lines in this order.
        If AGMA_Standard = True And Not myLegacy Then

            strAnnotationItems = strAnnotationItems & CadCase("Tolerance Class:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Tolerance Class" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("Spline Fit Class:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Spline Fit Class" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("Form Clearance:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Form Clearance" & Chr(Quote) & vbCrLf

        End If

        ' Writes six DIN lines, only in non-legacy mode. Short labels such as "As:" (3 characters)
        ' are padded with 34 spaces.
        If DIN_Standard = True And Not myLegacy Then

            strAnnotationItems = strAnnotationItems & CadCase("Tolerance Grade:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Tolerance Grade" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("Deviation:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Deviation" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("As:".PadRight(shtPad)) & strHeader & Chr(Quote) & "As" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("Tact:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Tact" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("Teff:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Teff" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("TG:".PadRight(shtPad)) & strHeader & Chr(Quote) & "TG" & Chr(Quote) & vbCrLf

        End If

        ' Writes two JIS lines, only in non-legacy mode. Their labels carry a "JIS" suffix, so
        ' they stay distinct from the AGMA tolerance and fit class lines.
        If JIS_Standard = True And Not myLegacy Then

            strAnnotationItems = strAnnotationItems & CadCase("Tolerance Class JIS:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Tolerance Class JIS" & Chr(Quote) & vbCrLf
            strAnnotationItems = strAnnotationItems & CadCase("Spline Fit Class JIS:".PadRight(shtPad)) & strHeader & Chr(Quote) & "Spline Fit Class JIS" & Chr(Quote) & vbCrLf

        End If

        ' Returns an empty string when no enabled flag produces a line, for example when all flags
        ' are False. Otherwise every line, including the last, ends with vbCrLf.
        Return strAnnotationItems

    End Function

End Class
