' Holds the look of the user interface in one serializable object: fonts, text and background
' colors, line colors, two line intensities and a gradient factor, with the defaults carried by
' field initializers. Almost every property is a plain pass-through to a private field, so a read
' returns exactly what was last stored or the initializer's value. Only the three font getters and
' the two gradient-factor setters add logic. Font getters fall back to a generic sans-serif font
' when their field is Nothing. The gradient factor can be set either as text through a parser or
' as a Double limited to -10 to 10, and both routes write the same field.
Option Explicit On
Option Infer Off
Imports System.Drawing

''' <summary>
''' Serializable lets formatter-based serialization write and read the whole object. Such
''' deserialization fills the fields from the stream and does not run the field initializers below,
''' so those defaults apply only to newly constructed instances.
''' </summary>
<Serializable()> Public Class Style

    ''' <summary>
    ''' The members carry explicit values rather than 0 to 3, so a stored or cast value is 80, 120,
    ''' 180 or 250, rising from Light to Very_heavy. The language still lets any Integer be cast to
    ''' Intensity, which yields an unnamed value that the properties below store as given.
    ''' </summary>
    Public Enum Intensity As Integer
        Light = 80
        Medium = 120
        Heavy = 180
        Very_heavy = 250
    End Enum


    ''' <summary>
    ''' Browsable(False) keeps the three Font properties out of a property grid. They stay public
    ''' for code, while the Color and Intensity properties below are grouped in the grid by their
    ''' Category attribute.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property FontLabel() As Font
        Get
            ' The fallback is built only when the field is Nothing, for example after a caller
            ' assigns Nothing. It is 10-pixel GenericSansSerif, smaller than the 12-pixel font
            ' from the initializer, so a fresh instance and a cleared one render labels at
            ' different sizes.
            If m_FontLabel Is Nothing Then m_FontLabel = New Font(FontFamily.GenericSansSerif, 10, FontStyle.Regular, GraphicsUnit.Pixel)
            Return m_FontLabel
        End Get
        Set(ByVal value As Font)
            ' Any Font is kept as given, including Nothing, which the next read replaces with the
            ' fallback.
            m_FontLabel = value
        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property FontColumnLabel() As Font
        Get
            ' The same lazy fallback applies here, but at 12 pixels bold against the initializer's
            ' 14 pixels bold, so column labels shrink once this field has been cleared.
            If m_FontColumLabel Is Nothing Then m_FontColumLabel = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold, GraphicsUnit.Pixel)
            Return m_FontColumLabel
        End Get
        Set(ByVal value As Font)
            m_FontColumLabel = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property FontTextbox() As Font
        Get
            ' The fallback is 10 pixels against the initializer's 12. The getter returns the
            ' stored Font object itself, so every caller shares one instance.
            If m_FontTextbox Is Nothing Then m_FontTextbox = New Font(FontFamily.GenericSansSerif, 10, FontStyle.Regular, GraphicsUnit.Pixel)
            Return m_FontTextbox
        End Get
        Set(ByVal value As Font)
            m_FontTextbox = value
        End Set
    End Property

    ''' <summary>
    ''' The three font colors are stored without validation, so any Color, including Color.Empty, is
    ''' kept as given. All three default to Black.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Color_Font_Column_Label]() As Color
        Get
            Return m_FontColorColumnLabel
        End Get
        Set(ByVal value As Color)
            m_FontColorColumnLabel = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Color_Font_Textbox]() As Color
        Get
            Return m_FontColorTextBox
        End Get
        Set(ByVal value As Color)
            m_FontColorTextBox = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Color_Font_TypicalLabel]() As Color
        Get
            Return m_FontColorTypicalLabel
        End Get
        Set(ByVal value As Color)
            m_FontColorTypicalLabel = value
        End Set
    End Property

    ''' <summary>
    ''' This is a text view of the same field that dblGradientFactor exposes, so both properties
    ''' always read the same number.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Gradient_Factor]() As String
        Get
            ' ToString formats with the current culture, so on some systems the default shows as
            ' -0,5 rather than -0.5.
            Return m_dblGradientFactor.ToString()
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim bValid As Boolean
            ' ExtractSimpleValue fills dblValue and bValid through its ByRef arguments.
            ExtractSimpleValue(value, dblValue, 6, bValid)
            ' The field changes only when the parse succeeds. Text that fails to parse is dropped
            ' without an error, and the previous factor stays.
            If bValid Then m_dblGradientFactor = dblValue
        End Set
    End Property

    Public Property dblGradientFactor() As Double
        Get
            Return m_dblGradientFactor
        End Get
        Set(ByVal value As Double)
            ' Values outside -10 to 10 inclusive are ignored without an error. Setting 12.5 leaves
            ' the current value (by default -0.5) untouched, while 10.0 is accepted. NaN fails
            ' both comparisons and is ignored as well; And evaluates both sides, which changes
            ' nothing here.
            If ((value >= -10.0R) And (value <= 10.0R)) Then m_dblGradientFactor = value
        End Set
    End Property

    ''' <summary>
    ''' The frame color and its Upper and Lower companions all default to the same 160 gray, so they
    ''' start identical and differ only once set separately.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Color_GearTrax_Frame]() As Color
        Get
            Return m_ColorGearTraxFrame
        End Get
        Set(ByVal value As Color)
            m_ColorGearTraxFrame = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Color_GearTrax_Frame_Upper]() As Color
        Get
            Return m_ColorGearTraxFrameUpper
        End Get
        Set(ByVal value As Color)
            m_ColorGearTraxFrameUpper = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Color_GearTrax_Frame_Lower]() As Color
        Get
            Return m_ColorGearTraxFrameLower
        End Get
        Set(ByVal value As Color)
            m_ColorGearTraxFrameLower = value
        End Set
    End Property

    ''' <summary>
    ''' No range check is made, so any Intensity value is stored. Both intensities default to Light,
    ''' that is 80.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the base line in the GearTeq drawing window.")>
    Public Property [Color_Base_Line_Intensity]() As Intensity
        Get
            Return m_BaseLineIntensity
        End Get
        Set(ByVal value As Intensity)
            m_BaseLineIntensity = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the intensity of the color used to display the pitch line in the GearTeq drawing window.")>
    Public Property [Color_Pitch_Line_Intensity]() As Intensity
        Get
            Return m_PitchLineIntensity
        End Get
        Set(ByVal value As Intensity)
            m_PitchLineIntensity = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other color trios, this one defaults to three different grays (226, 228 and 232),
    ''' so its upper and lower values differ from the start.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Graphics_Screen]() As Color
        Get
            Return m_clrGraphicScreen
        End Get
        Set(ByVal value As Color)
            m_clrGraphicScreen = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Graphics_Screen_Upper]() As Color
        Get
            Return m_clrGraphicScreenUpper
        End Get
        Set(ByVal value As Color)
            m_clrGraphicScreenUpper = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Graphics_Screen_Lower]() As Color
        Get
            Return m_clrGraphicScreenLower
        End Get
        Set(ByVal value As Color)
            m_clrGraphicScreenLower = value
        End Set
    End Property

    ''' <summary>
    ''' The main screen trio defaults to 228 gray in all three fields.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("")>
    Public Property [Color_Main_Screen]() As Color
        Get
            Return m_clrMainScreen
        End Get
        Set(ByVal value As Color)
            m_clrMainScreen = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Main_Screen_Upper]() As Color
        Get
            Return m_clrMainScreenUpper
        End Get
        Set(ByVal value As Color)
            m_clrMainScreenUpper = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Main_Screen_Lower]() As Color
        Get
            Return m_clrMainScreenLower
        End Get
        Set(ByVal value As Color)
            m_clrMainScreenLower = value
        End Set
    End Property

    ''' <summary>
    ''' The textbox trio starts at 211 gray and the read-only trio further down at 185, so by
    ''' default read-only boxes are darker than editable ones.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Textbox]() As Color
        Get
            Return m_clrTextbox
        End Get
        Set(ByVal value As Color)
            m_clrTextbox = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field for this color is marked OptionalField; see its declaration for what
    ''' happens when a stream lacks it.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Textbox_Border]() As Color
        Get
            Return m_clrTextboxBorder
        End Get
        Set(ByVal value As Color)
            m_clrTextboxBorder = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Textbox_Upper]() As Color
        Get
            Return m_clrTextboxUpper
        End Get
        Set(ByVal value As Color)
            m_clrTextboxUpper = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Textbox_Lower]() As Color
        Get
            Return m_clrTextboxLower
        End Get
        Set(ByVal value As Color)
            m_clrTextboxLower = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with a default of ARGB 255,117,255,255, since FromArgb with three arguments
    ''' sets alpha to 255.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Mouse_Over]() As Color
        Get
            Return m_clrMouseOverControls
        End Get
        Set(ByVal value As Color)
            m_clrMouseOverControls = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Textbox_Readonly]() As Color
        Get
            Return m_clrTextboxReadonly
        End Get
        Set(ByVal value As Color)
            m_clrTextboxReadonly = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Textbox_Readonly_Upper]() As Color
        Get
            Return m_clrTextboxReadonlyUpper
        End Get
        Set(ByVal value As Color)
            m_clrTextboxReadonlyUpper = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Textbox_Readonly_Lower]() As Color
        Get
            Return m_clrTextboxReadonlyLower
        End Get
        Set(ByVal value As Color)
            m_clrTextboxReadonlyLower = value
        End Set
    End Property

    ''' <summary>
    ''' The pitch-line and base-line colors are independent of the two Intensity properties; nothing
    ''' in this class combines them.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the pitch lines in the GearTeq drawing window.")>
    Public Property [Color_Pitch_Line]() As Color
        Get
            Return m_clrPitchLine
        End Get
        Set(ByVal value As Color)
            m_clrPitchLine = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the base lines in the GearTeq drawing window.")>
    Public Property [Color_Base_Line]() As Color
        Get
            Return m_clrBaseLine
        End Get
        Set(ByVal value As Color)
            m_clrBaseLine = value
        End Set
    End Property

    ''' <summary>
    ''' The two component colors default to Red and Blue, so they are distinguishable before any
    ''' change.
    ''' </summary>
    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Component_1]() As Color
        Get
            Return m_clrComponent1
        End Get
        Set(ByVal value As Color)
            m_clrComponent1 = value
        End Set
    End Property

    <System.ComponentModel.Category("GearTeq Settings")>
    <System.ComponentModel.Description("Defines the color to be used for the background of the GearTeq drawing window.")>
    Public Property [Color_Component_2]() As Color
        Get
            Return m_clrComponent2
        End Get
        Set(ByVal value As Color)
            m_clrComponent2 = value
        End Set
    End Property


    ''' <summary>
    ''' The default lies inside the -10 to 10 range that dblGradientFactor enforces.
    ''' </summary>
    Private m_dblGradientFactor As Double = -0.5

    ''' <summary>
    ''' Each three-argument FromArgb produces a fully opaque color, so none of these defaults is
    ''' transparent.
    ''' </summary>
    Private m_ColorGearTraxFrame As Color = Color.FromArgb(160, 160, 160)
    Private m_ColorGearTraxFrameUpper As Color = Color.FromArgb(160, 160, 160)
    Private m_ColorGearTraxFrameLower As Color = Color.FromArgb(160, 160, 160)

    Private m_clrMainScreen As Color = Color.FromArgb(228, 228, 228)
    Private m_clrMainScreenUpper As Color = Color.FromArgb(228, 228, 228)
    Private m_clrMainScreenLower As Color = Color.FromArgb(228, 228, 228)

    Private m_clrGraphicScreen As Color = Color.FromArgb(226, 226, 226)
    Private m_clrGraphicScreenUpper As Color = Color.FromArgb(228, 228, 228)
    Private m_clrGraphicScreenLower As Color = Color.FromArgb(232, 232, 232)

    Private m_clrMouseOverControls As Color = Color.FromArgb(117, 255, 255)

    Private m_clrTextbox As Color = Color.FromArgb(211, 211, 211)
    Private m_clrTextboxUpper As Color = Color.FromArgb(211, 211, 211)
    Private m_clrTextboxLower As Color = Color.FromArgb(211, 211, 211)

    Private m_clrTextboxReadonly As Color = Color.FromArgb(185, 185, 185)
    Private m_clrTextboxReadonlyUpper As Color = Color.FromArgb(185, 185, 185)
    Private m_clrTextboxReadonlyLower As Color = Color.FromArgb(185, 185, 185)

    ''' <summary>
    ''' OptionalField lets streams written without this field still deserialize. Because
    ''' initializers do not run then, the border comes back as the default Color value, Color.Empty,
    ''' and not Black.
    ''' </summary>
    <System.Runtime.Serialization.OptionalField>
    Private m_clrTextboxBorder As Color = Color.Black

    Private m_clrBaseLine As Color = Color.FromArgb(128, 0, 64)
    Private m_clrPitchLine As Color = Color.FromArgb(255, 89, 89)

    Private m_clrComponent1 As Color = Color.Red
    Private m_clrComponent2 As Color = Color.Blue

    ''' <summary>
    ''' Both intensities start at the lightest level.
    ''' </summary>
    Private m_PitchLineIntensity As Intensity = Intensity.Light
    Private m_BaseLineIntensity As Intensity = Intensity.Light

    ''' <summary>
    ''' These initializers give every new instance non-Nothing fonts, so the getters' fallbacks
    ''' apply only after a field is cleared. Each construction creates three new Font objects.
    ''' </summary>
    Private m_FontLabel As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular, GraphicsUnit.Pixel)
    Private m_FontTextbox As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular, GraphicsUnit.Pixel)
    ''' <summary>
    ''' Unlike the two lines above, this one builds a FontFamily from the name first. The FontFamily
    ''' constructor raises an ArgumentException when no family of that name is installed, so
    ''' construction can fail there.
    ''' </summary>
    Private m_FontColumLabel As Font = New Font(New FontFamily("Microsoft Sans Serif"), 14, FontStyle.Bold, GraphicsUnit.Pixel)

    ''' <summary>
    ''' All text colors start as Black, matching the three Color_Font properties' defaults.
    ''' </summary>
    Private m_FontColorColumnLabel As Color = Color.Black
    Private m_FontColorTextBox As Color = Color.Black
    Private m_FontColorTypicalLabel As Color = Color.Black
End Class
