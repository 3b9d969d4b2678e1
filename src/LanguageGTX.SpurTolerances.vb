' Supplies editable caption strings, each exposed as a string property of the partial LanguageGTX
' class so that an ordered property grid can list and edit them together under the Language
' category. Every property is tied to one fixed slot of the shared m_strProperty store, indices 50
' through 97 in this part, and no two properties here use the same slot. Reading a slot that still
' holds Nothing returns a built-in caption, made from a literal whose underscores are turned into
' spaces. Writing stores the given text with every colon removed. No call order is required,
' because each property reads and writes only its own slot.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

Partial Public Class LanguageGTX

    'Variable

#Region "Four_Accuracy_Codes"

    ''' <summary>
    ''' Category groups this property under Language in the grid. PropertyOrder is 100 on every
    ''' property in this part, so that value does not rank them against one another.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
    Public Property Inspect() As String
        Get
            ' The check is only for Nothing. Once any value has been stored, even text identical
            ' to the default, that stored text is returned and the literal below is no longer
            ' used.
            If m_strProperty(50) Is Nothing Then
                ' Inspect has no underscore, so Replace returns the literal unchanged and the
                ' default caption is exactly Inspect.
                Return Replace("Inspect", "_", " ")
            Else
                ' The stored text comes back exactly as the setter left it, already without
                ' colons, so a getter never adds or removes anything on the way out.
                Return m_strProperty(50)
            End If
        End Get
        Set(ByVal Value As String)
            ' Replace removes every colon wherever it occurs, not only a trailing one. For
            ' example, Inspect: is stored as Inspect and a:b is stored as ab, so a caption set
            ' here carries no colon of its own.
            m_strProperty(50) = Replace(Value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slots 50 to 54 hold the captions in the Four_Accuracy_Codes region. A new property must take
    ''' an index no other property uses, otherwise the two would overwrite each other's text.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Sizing() As String
        Get
            If m_strProperty(51) Is Nothing Then
                ' The default is taken from this string literal, not from the property's name.
                ' Renaming the property leaves the caption unchanged unless this literal is edited
                ' too.
                Return Replace("Sizing", "_", " ")
            Else
                Return m_strProperty(51)
            End If
        End Get
        Set(ByVal Value As String)
            ' Each setter writes only its own slot. Setting Sizing leaves slots 50 and 52 and
            ' every other caption untouched.
            m_strProperty(51) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Options() As String
        Get
            If m_strProperty(52) Is Nothing Then
                Return Replace("Options", "_", " ")
            Else
                Return m_strProperty(52)
            End If
        End Get
        Set(ByVal Value As String)
            ' Like every setter in this part, this one accepts any text and does no length or
            ' content check apart from removing colons.
            m_strProperty(52) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Create() As String
        Get
            If m_strProperty(53) Is Nothing Then
                Return Replace("Create", "_", " ")
            Else
                Return m_strProperty(53)
            End If
        End Get
        Set(ByVal Value As String)
            ' The value is stored whatever it holds once colons are removed, so Create:: becomes
            ' Create and a text made only of colons is stored with nothing left in it.
            m_strProperty(53) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Annotate() As String
        Get
            If m_strProperty(54) Is Nothing Then
                Return Replace("Annotate", "_", " ")
            Else
                Return m_strProperty(54)
            End If
        End Get
        Set(ByVal Value As String)
            ' Slot 54 is the last index in this region; the Tolerance region continues without a
            ' gap from 55.
            m_strProperty(54) = Replace(Value, ":", "")
        End Set
    End Property

#End Region

    '--Tolerance--
#Region "Tolerance"

    ''' <summary>
    ''' The Tolerance region owns the consecutive slots 55 through 79, one per property, in the
    ''' order the properties appear.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Tolerance_ANSI_AGMA() As String
        Get
            If m_strProperty(55) Is Nothing Then
                ' Each underscore becomes a space, so the default caption reads Tolerance ANSI
                ' AGMA. The capital letters are kept, because Replace changes only the characters
                ' it is asked to find.
                Return Replace("Tolerance_ANSI_AGMA", "_", " ")
            Else
                Return m_strProperty(55)
            End If
        End Get
        Set(ByVal Value As String)
            ' Only colons are removed. Underscores typed by the user are stored as they are, so a
            ' value such as ANSI_AGMA keeps its underscore, unlike the default literal.
            m_strProperty(55) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Tolerance_Code() As String
        Get
            If m_strProperty(56) Is Nothing Then
                ' The caption reads Tolerance Code, the same two words as Tolerance_Code but with
                ' the underscore turned into a space.
                Return Replace("Tolerance_Code", "_", " ")
            Else
                Return m_strProperty(56)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(56) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Radial_Runout() As String
        Get
            If m_strProperty(57) Is Nothing Then
                ' The default reads Radial Runout. Any stored value for slot 57 replaces it until
                ' the slot holds Nothing again.
                Return Replace("Radial_Runout", "_", " ")
            Else
                Return m_strProperty(57)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(57) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Pitch_Variation() As String
        Get
            If m_strProperty(58) Is Nothing Then
                Return Replace("Pitch_Variation", "_", " ")
            Else
                Return m_strProperty(58)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(58) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Profile() As String
        Get
            If m_strProperty(59) Is Nothing Then
                ' Profile and Profile_Form_Tolerance are separate properties on separate slots, 59
                ' and 69. Changing one caption does not affect the other, even though their texts
                ' overlap.
                Return Replace("Profile", "_", " ")
            Else
                Return m_strProperty(59)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(59) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Tooth_Alignment() As String
        Get
            If m_strProperty(60) Is Nothing Then
                ' Tooth_Alignment gives the default Tooth Alignment.
                Return Replace("Tooth_Alignment", "_", " ")
            Else
                Return m_strProperty(60)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(60) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Total_Composite() As String
        Get
            If m_strProperty(61) Is Nothing Then
                ' Total_Composite yields Total Composite. Composite captions appear again at slots
                ' 62, 72 and 73, each stored on its own.
                Return Replace("Total_Composite", "_", " ")
            Else
                Return m_strProperty(61)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(61) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Tooth_to_Tooth_Composite() As String
        Get
            If m_strProperty(62) Is Nothing Then
                ' Tooth_to_Tooth_Composite becomes Tooth to Tooth Composite. The lower-case to
                ' stays as it is because Replace touches nothing but underscores.
                Return Replace("Tooth_to_Tooth_Composite", "_", " ")
            Else
                Return m_strProperty(62)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(62) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Tolerance_Tooth_Thickness() As String
        Get
            If m_strProperty(63) Is Nothing Then
                ' Tolerance_Tooth_Thickness at slot 63 and Tooth_Thickness_Tolerance at slot 78
                ' contain the same words in a different order. They are two independent captions,
                ' and setting one leaves the other's default in place.
                Return Replace("Tolerance_Tooth_Thickness", "_", " ")
            Else
                Return m_strProperty(63)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(63) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Cumu_Pitch_Deviation_Tol() As String
        Get
            If m_strProperty(64) Is Nothing Then
                ' Abbreviations in the literal are kept as written, so the default reads Cumu
                ' Pitch Deviation Tol and not a spelled-out phrase.
                Return Replace("Cumu_Pitch_Deviation_Tol", "_", " ")
            Else
                Return m_strProperty(64)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(64) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Diameter_Tolerance() As String
        Get
            If m_strProperty(65) Is Nothing Then
                ' The default reads Diameter Tolerance.
                Return Replace("Diameter_Tolerance", "_", " ")
            Else
                Return m_strProperty(65)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(65) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Helix_Form_Tolerance() As String
        Get
            If m_strProperty(66) Is Nothing Then
                ' The three helix captions use slots 66, 67 and 68 in a row and return Helix Form
                ' Tolerance, Helix Slope Tolerance and Helix Tolerance Total.
                Return Replace("Helix_Form_Tolerance", "_", " ")
            Else
                Return m_strProperty(66)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(66) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Helix_Slope_Tolerance() As String
        Get
            If m_strProperty(67) Is Nothing Then
                Return Replace("Helix_Slope_Tolerance", "_", " ")
            Else
                Return m_strProperty(67)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(67) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Helix_Tolerance_Total() As String
        Get
            If m_strProperty(68) Is Nothing Then
                Return Replace("Helix_Tolerance_Total", "_", " ")
            Else
                Return m_strProperty(68)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(68) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Profile_Form_Tolerance() As String
        Get
            If m_strProperty(69) Is Nothing Then
                ' The three profile captions mirror the helix ones on slots 69, 70 and 71 and
                ' return Profile Form Tolerance, Profile Slope Tolerance and Profile Tolerance
                ' Total.
                Return Replace("Profile_Form_Tolerance", "_", " ")
            Else
                Return m_strProperty(69)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(69) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Profile_Slope_Tolerance() As String
        Get
            If m_strProperty(70) Is Nothing Then
                Return Replace("Profile_Slope_Tolerance", "_", " ")
            Else
                Return m_strProperty(70)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(70) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Profile_Tolerance_Total() As String
        Get
            If m_strProperty(71) Is Nothing Then
                Return Replace("Profile_Tolerance_Total", "_", " ")
            Else
                Return m_strProperty(71)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(71) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Single_Flank_Comp_Tol_T2T() As String
        Get
            If m_strProperty(72) Is Nothing Then
                ' T2T has no underscore inside it, so the default is Single Flank Comp Tol T2T,
                ' with the short form left as it is.
                Return Replace("Single_Flank_Comp_Tol_T2T", "_", " ")
            Else
                Return m_strProperty(72)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(72) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Single_Flank_Comp_Tol_Total() As String
        Get
            If m_strProperty(73) Is Nothing Then
                Return Replace("Single_Flank_Comp_Tol_Total", "_", " ")
            Else
                Return m_strProperty(73)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(73) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Single_Pitch_Deviation_Tol() As String
        Get
            If m_strProperty(74) Is Nothing Then
                ' Single Pitch Deviation Tol is the default here. Slot 82 in the ISO region has a
                ' similar but separate caption, Single Pitch Deviation.
                Return Replace("Single_Pitch_Deviation_Tol", "_", " ")
            Else
                Return m_strProperty(74)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(74) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Gear_Tooth_Quality() As String
        Get
            If m_strProperty(75) Is Nothing Then
                ' The default reads Gear Tooth Quality.
                Return Replace("Gear_Tooth_Quality", "_", " ")
            Else
                Return m_strProperty(75)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(75) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Series_Allowance() As String
        Get
            If m_strProperty(76) Is Nothing Then
                ' Series Allowance and Series Tolerance on slots 76 and 77 have no link to each
                ' other beyond being next to each other.
                Return Replace("Series_Allowance", "_", " ")
            Else
                Return m_strProperty(76)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(76) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Series_Tolerance() As String
        Get
            If m_strProperty(77) Is Nothing Then
                Return Replace("Series_Tolerance", "_", " ")
            Else
                Return m_strProperty(77)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(77) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Tooth_Thickness_Tolerance() As String
        Get
            If m_strProperty(78) Is Nothing Then
                Return Replace("Tooth_Thickness_Tolerance", "_", " ")
            Else
                Return m_strProperty(78)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(78) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Upper_Tooth_Thickness_Allowance() As String
        Get
            If m_strProperty(79) Is Nothing Then
                ' Slot 79 is the last in the Tolerance region. The default reads Upper Tooth
                ' Thickness Allowance.
                Return Replace("Upper_Tooth_Thickness_Allowance", "_", " ")
            Else
                Return m_strProperty(79)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(79) = Replace(Value, ":", "")
        End Set
    End Property
#End Region

#Region "Tolerance ISO"

    ''' <summary>
    ''' The Tolerance ISO region owns slots 80 through 89, which follow straight on from the
    ''' Tolerance region.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Accuracy_Grade_ISO() As String
        Get
            If m_strProperty(80) Is Nothing Then
                ' This literal keeps its ISO suffix, so the default is Accuracy Grade ISO. The
                ' other properties in this region leave the suffix out of their captions.
                Return Replace("Accuracy_Grade_ISO", "_", " ")
            Else
                Return m_strProperty(80)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(80) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Reference_Diameter_ISO() As String
        Get
            If m_strProperty(81) Is Nothing Then
                ' The literal omits the _ISO of the property name, so the default is Reference
                ' Diameter and not Reference Diameter ISO. The name and the shown caption differ
                ' here on purpose within the code.
                Return Replace("Reference_Diameter", "_", " ")
            Else
                Return m_strProperty(81)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(81) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Single_Pitch_Deviation_ISO() As String
        Get
            If m_strProperty(82) Is Nothing Then
                ' The default is Single Pitch Deviation. It is different from the Single Pitch
                ' Deviation Tol caption on slot 74, and the two are stored apart.
                Return Replace("Single_Pitch_Deviation", "_", " ")
            Else
                Return m_strProperty(82)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(82) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Number_of_Successive_Pitches() As String
        Get
            If m_strProperty(83) Is Nothing Then
                ' Number_of_Successive_Pitches becomes Number of Successive Pitches. Its
                ' lower-case of is kept as written.
                Return Replace("Number_of_Successive_Pitches", "_", " ")
            Else
                Return m_strProperty(83)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(83) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Cumulative_Pitch_Deviation_ISO() As String
        Get
            If m_strProperty(84) Is Nothing Then
                ' Without the suffix, the default is Cumulative Pitch Deviation. The shorter Cumu
                ' form belongs to slot 64.
                Return Replace("Cumulative_Pitch_Deviation", "_", " ")
            Else
                Return m_strProperty(84)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(84) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Total_Profile_Deviation_ISO() As String
        Get
            If m_strProperty(85) Is Nothing Then
                ' The default is Total Profile Deviation. Slot 71 holds the separate caption
                ' Profile Tolerance Total.
                Return Replace("Total_Profile_Deviation", "_", " ")
            Else
                Return m_strProperty(85)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(85) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Total_Helix_Deviation_ISO() As String
        Get
            If m_strProperty(86) Is Nothing Then
                Return Replace("Total_Helix_Deviation", "_", " ")
            Else
                Return m_strProperty(86)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(86) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Total_Radial_Composite_Deviation_ISO() As String
        Get
            If m_strProperty(87) Is Nothing Then
                ' The default is Total Radial Composite Deviation, with the _ISO suffix dropped
                ' like most properties in this region.
                Return Replace("Total_Radial_Composite_Deviation", "_", " ")
            Else
                Return m_strProperty(87)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(87) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Tooth_to_Tooth_Radial_Composite_Deviation_ISO() As String
        Get
            If m_strProperty(88) Is Nothing Then
                ' This literal already uses spaces, so Replace finds no underscore and returns it
                ' unchanged. The default is the shortened T2T Radial Composite Deviation, not
                ' words taken from the long property name.
                Return Replace("T2T Radial Composite Deviation", "_", " ")
            Else
                Return m_strProperty(88)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(88) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Runout_Tolerance_ISO() As String
        Get
            If m_strProperty(89) Is Nothing Then
                ' Slot 89 closes the ISO region, and its default is Runout Tolerance.
                Return Replace("Runout_Tolerance", "_", " ")
            Else
                Return m_strProperty(89)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(89) = Replace(Value, ":", "")
        End Set
    End Property
#End Region

#Region "Standard_angle"

    ''' <summary>
    ''' The Standard_angle region owns slots 90 through 97, the highest indices used in this part.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Working_Pressure_Angle_and_Roll_Angles() As String
        Get
            If m_strProperty(90) Is Nothing Then
                ' The longest default in this part: Working_Pressure_Angle_and_Roll_Angles becomes
                ' Working Pressure Angle and Roll Angles. Slots 91 and 92 hold its two halves as
                ' separate captions.
                Return Replace("Working_Pressure_Angle_and_Roll_Angles", "_", " ")
            Else
                Return m_strProperty(90)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(90) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Working_Pressure_Angle() As String
        Get
            If m_strProperty(91) Is Nothing Then
                Return Replace("Working_Pressure_Angle", "_", " ")
            Else
                Return m_strProperty(91)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(91) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Roll_Angles_at() As String
        Get
            If m_strProperty(92) Is Nothing Then
                ' The default ends in the word at, so it reads Roll Angles at. A user value such
                ' as Roll Angles at: is stored without its colon and returns Roll Angles at.
                Return Replace("Roll_Angles_at", "_", " ")
            Else
                Return m_strProperty(92)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(92) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Custom_Diameter() As String
        Get
            If m_strProperty(93) Is Nothing Then
                ' The default reads Custom Diameter.
                Return Replace("Custom_Diameter", "_", " ")
            Else
                Return m_strProperty(93)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(93) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property True_Involute_Form_Diameter() As String
        Get
            If m_strProperty(94) Is Nothing Then
                ' True_Involute_Form_Diameter gives True Involute Form Diameter.
                Return Replace("True_Involute_Form_Diameter", "_", " ")
            Else
                Return m_strProperty(94)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(94) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property HPSTC() As String
        Get
            If m_strProperty(95) Is Nothing Then
                ' HPSTC has no underscore, so the caption is returned exactly as the literal, the
                ' same as LPSTC on the next slot.
                Return Replace("HPSTC", "_", " ")
            Else
                Return m_strProperty(95)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(95) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property LPSTC() As String
        Get
            If m_strProperty(96) Is Nothing Then
                Return Replace("LPSTC", "_", " ")
            Else
                Return m_strProperty(96)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(96) = Replace(Value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")> _
        Public Property Profile_Modification_BPL() As String
        Get
            If m_strProperty(97) Is Nothing Then
                ' Index 97 is the highest slot read here, so m_strProperty must accept it. If it
                ' is an array with fewer than 98 elements, both the getter and the setter throw
                ' IndexOutOfRangeException. The default reads Profile Modification BPL.
                Return Replace("Profile_Modification_BPL", "_", " ")
            Else
                Return m_strProperty(97)
            End If
        End Get
        Set(ByVal Value As String)
            m_strProperty(97) = Replace(Value, ":", "")
        End Set
    End Property

#End Region

End Class
