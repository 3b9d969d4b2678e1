#Region "Imports"

Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

#End Region

Partial Public Class LanguageGTX

#Region "Property List"

#End Region

#Region "LanguageGTX Class Properties"

#Region "Profile / Lead Modifications"

    ''' <summary>
    ''' Every caption property here has Category "Language", the same PropertyOrder value of 100 and
    ''' an empty Description. PropertyOrder does not set the order of these properties relative to
    ''' one another.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Profile_Modification_APL As String
        Get
            ' Only Nothing brings in the default caption. A stored empty string is not Nothing, so
            ' it is returned as it is and shows as a blank caption.
            If IsNothing(m_strProperty(98)) Then
                ' The default is built from a literal copy of the property name, with each
                ' underscore turned into a space: "Profile_Modification_APL" becomes "Profile
                ' Modification APL". Renaming the property does not change this literal, so both
                ' must be edited together.
                Return Replace("Profile_Modification_APL", "_", " ")
            Else
                ' Once the setter has stored a non-Nothing value in slot 98, every later read
                ' takes this branch. The default literal is not used again for this slot unless
                ' the slot holds Nothing once more.
                Return m_strProperty(98)
            End If
        End Get

        Set(value As String)
            ' Every colon is removed, wherever it appears: "Center Distance:" is stored as "Center
            ' Distance" and "a:b:" as "ab". The getter returns the stored text unchanged, so this
            ' is the only place colons are stripped. A caption that needs a colon cannot keep one
            ' through this setter.
            m_strProperty(98) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Operating_Diameter reads and writes slot 99 only, right after Profile_Modification_APL in
    ''' slot 98. If two properties pointed at one slot, each would overwrite the other's caption.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Operating_Diameter As String
        Get
            ' This check runs on every read, so the default caption is rebuilt each time and never
            ' written back into slot 99. Reading the property leaves the slot as Nothing.
            If IsNothing(m_strProperty(99)) Then
                Return Replace("Operating_Diameter", "_", " ")
            Else
                Return m_strProperty(99)
            End If
        End Get

        Set(value As String)
            ' Strings.Replace returns Nothing when its input is Nothing or zero-length. Assigning
            ' "" therefore stores Nothing, and the getter falls back to "Operating Diameter".
            ' Assigning ":" stores an empty string instead, because only the colon is removed, so
            ' the caption shows blank.
            m_strProperty(99) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Determination is held in slot 100.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Determination As String
        Get
            If IsNothing(m_strProperty(100)) Then
                ' The literal has no underscore, so Replace returns it unchanged and the default
                ' caption is "Determination".
                Return Replace("Determination", "_", " ")
            Else
                Return m_strProperty(100)
            End If
        End Get

        Set(value As String)
            ' Assigning "Determination:" stores "Determination". A value with no colon is stored
            ' exactly as given.
            m_strProperty(100) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Hunting_Mesh_Cycle is held in slot 101.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Hunting_Mesh_Cycle As String
        Get
            ' With no translation set, this shows "Hunting Mesh Cycle".
            If IsNothing(m_strProperty(101)) Then
                Return Replace("Hunting_Mesh_Cycle", "_", " ")
            Else
                Return m_strProperty(101)
            End If
        End Get

        Set(value As String)
            ' Only colons are removed and spaces are not trimmed. "Hunting: Mesh" is stored as
            ' "Hunting Mesh", and "Cycle: " keeps its trailing space as "Cycle ".
            m_strProperty(101) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Common_Factors is held in slot 102.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Common_Factors As String
        Get
            If IsNothing(m_strProperty(102)) Then
                ' Gives "Common Factors" while slot 102 is Nothing.
                Return Replace("Common_Factors", "_", " ")
            Else
                Return m_strProperty(102)
            End If
        End Get

        Set(value As String)
            ' Assigning Nothing or "" leaves slot 102 as Nothing, because Replace returns Nothing
            ' for both. The default caption then comes back.
            m_strProperty(102) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Pinion_RPM is held in slot 103.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Pinion_RPM As String
        Get
            If IsNothing(m_strProperty(103)) Then
                ' With no translation set, this shows "Pinion RPM". The upper case part of the
                ' name is kept as written.
                Return Replace("Pinion_RPM", "_", " ")
            Else
                Return m_strProperty(103)
            End If
        End Get

        Set(value As String)
            ' The setter does not change letter case. "rpm:" is stored as "rpm" and read back that
            ' way.
            m_strProperty(103) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Frequency is held in slot 104.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Frequency As String
        Get
            If IsNothing(m_strProperty(104)) Then
                ' With no underscore in the literal, the default is just "Frequency".
                Return Replace("Frequency", "_", " ")
            Else
                Return m_strProperty(104)
            End If
        End Get

        Set(value As String)
            ' Slot 104 is written here and read only by the Frequency getter above.
            m_strProperty(104) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' This slot is 106, not 105. Frequency above uses 104, and no property here reads or writes
    ''' 105.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Center_Distance_Locked As String
        Get
            If IsNothing(m_strProperty(106)) Then
                ' Unlike the Actual, Extension and Standard captions below, this default keeps the
                ' whole name: "Center Distance Locked".
                Return Replace("Center_Distance_Locked", "_", " ")
            Else
                Return m_strProperty(106)
            End If
        End Get

        Set(value As String)
            ' Slot 106 is the only slot this property writes.
            m_strProperty(106) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Center_Distance_Actual is held in slot 107.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Center_Distance_Actual As String
        Get
            ' The default caption is "Actual" alone, not the full property name. Without a
            ' translation, the "Center Distance" part of the name never appears in the caption.
            If IsNothing(m_strProperty(107)) Then
                ' "Actual" has no underscore, so this Replace call changes nothing and the literal
                ' is returned as written.
                Return Replace("Actual", "_", " ")
            Else
                Return m_strProperty(107)
            End If
        End Get

        Set(value As String)
            ' A translation stored here replaces "Actual" in full. Nothing adds the "Center
            ' Distance" part back onto it.
            m_strProperty(107) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Center_Distance_Extension is held in slot 108.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Center_Distance_Extension As String
        Get
            ' The default caption is "Extension", without the "Center_Distance" prefix of the
            ' property name.
            If IsNothing(m_strProperty(108)) Then
                ' No underscore here, so the result is "Extension" exactly.
                Return Replace("Extension", "_", " ")
            Else
                Return m_strProperty(108)
            End If
        End Get

        Set(value As String)
            ' Slot 108 is separate from slots 109 and 110, so translating "Extension" does not
            ' change the two "Extension Backlash" captions.
            m_strProperty(108) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Center_Distance_Extension_Backlash is held in slot 109.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Center_Distance_Extension_Backlash As String
        Get
            ' The default caption is "Extension Backlash", without the "Center_Distance" prefix of
            ' the property name.
            If IsNothing(m_strProperty(109)) Then
                ' One underscore gives "Extension Backlash".
                Return Replace("Extension_Backlash", "_", " ")
            Else
                Return m_strProperty(109)
            End If
        End Get

        Set(value As String)
            ' Assigning "Backlash:" stores "Backlash" in slot 109.
            m_strProperty(109) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Center_Distance_Extension_Backlash_Arc_Minute is held in slot 110.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Center_Distance_Extension_Backlash_Arc_Minute As String
        Get
            ' The default caption is "Extension Backlash Arc Minute", built from the literal
            ' "Extension_Backlash_Arc_Minute" rather than the full property name.
            If IsNothing(m_strProperty(110)) Then
                ' Three underscores become three spaces, giving "Extension Backlash Arc Minute".
                Return Replace("Extension_Backlash_Arc_Minute", "_", " ")
            Else
                Return m_strProperty(110)
            End If
        End Get

        Set(value As String)
            ' Slot 110 is the last of the center distance captions, slots 106 to 111, apart from
            ' Standard in 111.
            m_strProperty(110) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Center_Distance_Standard is held in slot 111.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Center_Distance_Standard As String
        Get
            ' The default caption is "Standard", without the "Center_Distance" prefix of the
            ' property name.
            If IsNothing(m_strProperty(111)) Then
                ' "Standard" has no underscore, so it is returned as written.
                Return Replace("Standard", "_", " ")
            Else
                Return m_strProperty(111)
            End If
        End Get

        Set(value As String)
            ' Assigning "" here restores "Standard", because Replace turns the empty string into
            ' Nothing.
            m_strProperty(111) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Start_of_Active_Profile is held in slot 112.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Start_of_Active_Profile As String
        Get
            If IsNothing(m_strProperty(112)) Then
                ' Gives "Start of Active Profile", keeping the lower case "of" from the literal.
                Return Replace("Start_of_Active_Profile", "_", " ")
            Else
                Return m_strProperty(112)
            End If
        End Get

        Set(value As String)
            m_strProperty(112) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Topping_Adjustment is held in slot 113.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Topping_Adjustment As String
        Get
            If IsNothing(m_strProperty(113)) Then
                ' Gives "Topping Adjustment" while slot 113 is Nothing.
                Return Replace("Topping_Adjustment", "_", " ")
            Else
                Return m_strProperty(113)
            End If
        End Get

        Set(value As String)
            m_strProperty(113) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Top_Land is held in slot 114.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Top_Land As String
        Get
            If IsNothing(m_strProperty(114)) Then
                ' Gives "Top Land".
                Return Replace("Top_Land", "_", " ")
            Else
                Return m_strProperty(114)
            End If
        End Get

        Set(value As String)
            m_strProperty(114) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Contact_Ratio is held in slot 115. Contact_Ratio_Face uses its own slot, 118, so the two are
    ''' translated separately.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Contact_Ratio As String
        Get
            If IsNothing(m_strProperty(115)) Then
                ' Gives "Contact Ratio".
                Return Replace("Contact_Ratio", "_", " ")
            Else
                Return m_strProperty(115)
            End If
        End Get

        Set(value As String)
            m_strProperty(115) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Approach_Length is held in slot 116, next to Recess_Length in slot 117.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Approach_Length As String
        Get
            If IsNothing(m_strProperty(116)) Then
                ' Gives "Approach Length".
                Return Replace("Approach_Length", "_", " ")
            Else
                Return m_strProperty(116)
            End If
        End Get

        Set(value As String)
            m_strProperty(116) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Recess_Length is held in slot 117.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Recess_Length As String
        Get
            If IsNothing(m_strProperty(117)) Then
                ' Gives "Recess Length".
                Return Replace("Recess_Length", "_", " ")
            Else
                Return m_strProperty(117)
            End If
        End Get

        Set(value As String)
            m_strProperty(117) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Contact_Ratio_Face is held in slot 118.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Contact_Ratio_Face As String
        Get
            If IsNothing(m_strProperty(118)) Then
                ' Gives "Contact Ratio Face". Setting Contact_Ratio does not affect this value.
                Return Replace("Contact_Ratio_Face", "_", " ")
            Else
                Return m_strProperty(118)
            End If
        End Get

        Set(value As String)
            m_strProperty(118) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Active_Length_of is held in slot 119.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Active_Length_of As String
        Get
            If IsNothing(m_strProperty(119)) Then
                ' With no translation set, this shows "Active Length of", ending in "of" just as
                ' the name does.
                Return Replace("Active_Length_of", "_", " ")
            Else
                Return m_strProperty(119)
            End If
        End Get

        Set(value As String)
            ' Assigning "Active length of:" stores "Active length of", with the colon gone and the
            ' case unchanged.
            m_strProperty(119) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Line_of_Action is held in slot 120.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Line_of_Action As String
        Get
            If IsNothing(m_strProperty(120)) Then
                ' Gives "Line of Action".
                Return Replace("Line_of_Action", "_", " ")
            Else
                Return m_strProperty(120)
            End If
        End Get

        Set(value As String)
            m_strProperty(120) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Profile_Modification uses slot 121, not slot 98 like Profile_Modification_APL. Setting one
    ''' caption leaves the other unchanged.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Profile_Modification As String
        Get
            If IsNothing(m_strProperty(121)) Then
                ' Gives "Profile Modification".
                Return Replace("Profile_Modification", "_", " ")
            Else
                Return m_strProperty(121)
            End If
        End Get

        Set(value As String)
            m_strProperty(121) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Modification_Above_Pitch_Line is held in slot 122.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Modification_Above_Pitch_Line As String
        Get
            If IsNothing(m_strProperty(122)) Then
                ' The default caption is "Modification Above Pitch Line". Slot 126 holds the
                ' matching "Below" caption, and each can be translated on its own.
                Return Replace("Modification_Above_Pitch_Line", "_", " ")
            Else
                Return m_strProperty(122)
            End If
        End Get

        Set(value As String)
            ' Only slot 122 is written. The "Below" caption in slot 126 keeps its own value.
            m_strProperty(122) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Type_of_Modification is held in slot 123.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Type_of_Modification As String
        Get
            If IsNothing(m_strProperty(123)) Then
                ' Gives "Type of Modification".
                Return Replace("Type_of_Modification", "_", " ")
            Else
                Return m_strProperty(123)
            End If
        End Get

        Set(value As String)
            m_strProperty(123) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Amount_of_Modification is held in slot 124.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Amount_of_Modification As String
        Get
            If IsNothing(m_strProperty(124)) Then
                ' Gives "Amount of Modification".
                Return Replace("Amount_of_Modification", "_", " ")
            Else
                Return m_strProperty(124)
            End If
        End Get

        Set(value As String)
            m_strProperty(124) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Length_of_Modification is held in slot 125.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Length_of_Modification As String
        Get
            If IsNothing(m_strProperty(125)) Then
                ' Gives "Length of Modification".
                Return Replace("Length_of_Modification", "_", " ")
            Else
                Return m_strProperty(125)
            End If
        End Get

        Set(value As String)
            m_strProperty(125) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Modification_Below_Pitch_Line is held in slot 126.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Modification_Below_Pitch_Line As String
        Get
            If IsNothing(m_strProperty(126)) Then
                ' Gives "Modification Below Pitch Line".
                Return Replace("Modification_Below_Pitch_Line", "_", " ")
            Else
                Return m_strProperty(126)
            End If
        End Get

        Set(value As String)
            m_strProperty(126) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Diameter_of_Modification is held in slot 127.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Diameter_of_Modification As String
        Get
            If IsNothing(m_strProperty(127)) Then
                ' Gives "Diameter of Modification".
                Return Replace("Diameter_of_Modification", "_", " ")
            Else
                Return m_strProperty(127)
            End If
        End Get

        Set(value As String)
            m_strProperty(127) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Tooth_Tip_Radius is held in slot 128.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Tooth_Tip_Radius As String
        Get
            If IsNothing(m_strProperty(128)) Then
                ' Gives "Tooth Tip Radius".
                Return Replace("Tooth_Tip_Radius", "_", " ")
            Else
                Return m_strProperty(128)
            End If
        End Get

        Set(value As String)
            m_strProperty(128) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' AGMA_Fine_Pitch_Backlash is held in slot 129.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property AGMA_Fine_Pitch_Backlash As String
        Get
            If IsNothing(m_strProperty(129)) Then
                ' With no translation set, this shows "AGMA Fine Pitch Backlash". Slot 130 holds
                ' the separate, shorter "Fine Pitch" caption.
                Return Replace("AGMA_Fine_Pitch_Backlash", "_", " ")
            Else
                Return m_strProperty(129)
            End If
        End Get

        Set(value As String)
            ' Assigning "AGMA:" stores "AGMA" in slot 129. Slot 130 is not touched.
            m_strProperty(129) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Fine_Pitch is held in slot 130.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Fine_Pitch As String
        Get
            If IsNothing(m_strProperty(130)) Then
                ' Gives "Fine Pitch".
                Return Replace("Fine_Pitch", "_", " ")
            Else
                Return m_strProperty(130)
            End If
        End Get

        Set(value As String)
            m_strProperty(130) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Backlash_Designation is held in slot 131.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Backlash_Designation As String
        Get
            If IsNothing(m_strProperty(131)) Then
                ' Gives "Backlash Designation".
                Return Replace("Backlash_Designation", "_", " ")
            Else
                Return m_strProperty(131)
            End If
        End Get

        Set(value As String)
            m_strProperty(131) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Recommended is held in slot 132.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Recommended As String
        Get
            If IsNothing(m_strProperty(132)) Then
                ' No underscore, so the default is "Recommended" unchanged.
                Return Replace("Recommended", "_", " ")
            Else
                Return m_strProperty(132)
            End If
        End Get

        Set(value As String)
            m_strProperty(132) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Backlash_Range is held in slot 133.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Backlash_Range As String
        Get
            If IsNothing(m_strProperty(133)) Then
                ' Gives "Backlash Range".
                Return Replace("Backlash_Range", "_", " ")
            Else
                Return m_strProperty(133)
            End If
        End Get

        Set(value As String)
            m_strProperty(133) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Tooth_Thickness_and_Hob_Protuberance is held in slot 134.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Tooth_Thickness_and_Hob_Protuberance As String
        Get
            If IsNothing(m_strProperty(134)) Then
                ' With no translation set, this shows "Tooth Thickness and Hob Protuberance". The
                ' lower case "and" is kept as written in the name.
                Return Replace("Tooth_Thickness_and_Hob_Protuberance", "_", " ")
            Else
                Return m_strProperty(134)
            End If
        End Get

        Set(value As String)
            m_strProperty(134) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Transverse is held in slot 135.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Transverse As String
        Get
            If IsNothing(m_strProperty(135)) Then
                ' No underscore, so the default is "Transverse" exactly.
                Return Replace("Transverse", "_", " ")
            Else
                Return m_strProperty(135)
            End If
        End Get

        Set(value As String)
            m_strProperty(135) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Normal is held in slot 136. Normal_Minimum uses slot 137 and is set on its own.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Normal As String
        Get
            If IsNothing(m_strProperty(136)) Then
                ' No underscore, so the default is "Normal" exactly.
                Return Replace("Normal", "_", " ")
            Else
                Return m_strProperty(136)
            End If
        End Get

        Set(value As String)
            m_strProperty(136) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Normal_Minimum is held in slot 137.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Normal_Minimum As String
        Get
            If IsNothing(m_strProperty(137)) Then
                ' Gives "Normal Minimum".
                Return Replace("Normal_Minimum", "_", " ")
            Else
                Return m_strProperty(137)
            End If
        End Get

        Set(value As String)
            m_strProperty(137) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Tolerance is held in slot 138.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Tolerance As String
        Get
            If IsNothing(m_strProperty(138)) Then
                ' No underscore, so the default is "Tolerance" exactly.
                Return Replace("Tolerance", "_", " ")
            Else
                Return m_strProperty(138)
            End If
        End Get

        Set(value As String)
            m_strProperty(138) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Hob_Protuberance__PRO_Version_Only is held in slot 139.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Hob_Protuberance__PRO_Version_Only As String
        Get
            ' Each underscore becomes a space, so the double underscore in this name gives two
            ' spaces: "Hob Protuberance  PRO Version Only". Slot 140 holds the plain "Hob
            ' Protuberance" caption separately.
            If IsNothing(m_strProperty(139)) Then
                Return Replace("Hob_Protuberance__PRO_Version_Only", "_", " ")
            Else
                Return m_strProperty(139)
            End If
        End Get

        Set(value As String)
            ' The setter leaves spaces as they are, so a translation keeps any double space it
            ' contains. Only colons are removed.
            m_strProperty(139) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Hob_Protuberance is held in slot 140.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Hob_Protuberance As String
        Get
            If IsNothing(m_strProperty(140)) Then
                ' Gives "Hob Protuberance" with a single space.
                Return Replace("Hob_Protuberance", "_", " ")
            Else
                Return m_strProperty(140)
            End If
        End Get

        Set(value As String)
            m_strProperty(140) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Spur_Crowning is held in slot 141.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Spur_Crowning As String
        Get
            If IsNothing(m_strProperty(141)) Then
                ' Gives "Spur Crowning".
                Return Replace("Spur_Crowning", "_", " ")
            Else
                Return m_strProperty(141)
            End If
        End Get

        Set(value As String)
            m_strProperty(141) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Type_of_Crowning is held in slot 142.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Type_of_Crowning As String
        Get
            If IsNothing(m_strProperty(142)) Then
                ' Gives "Type of Crowning".
                Return Replace("Type_of_Crowning", "_", " ")
            Else
                Return m_strProperty(142)
            End If
        End Get

        Set(value As String)
            m_strProperty(142) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Crowning_Drop is held in slot 143.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Crowning_Drop As String
        Get
            If IsNothing(m_strProperty(143)) Then
                ' Gives "Crowning Drop".
                Return Replace("Crowning_Drop", "_", " ")
            Else
                Return m_strProperty(143)
            End If
        End Get

        Set(value As String)
            m_strProperty(143) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Crowning_Radius is held in slot 144.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Crowning_Radius As String
        Get
            If IsNothing(m_strProperty(144)) Then
                ' Gives "Crowning Radius".
                Return Replace("Crowning_Radius", "_", " ")
            Else
                Return m_strProperty(144)
            End If
        End Get

        Set(value As String)
            m_strProperty(144) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Crowning_Sketches is held in slot 145.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Crowning_Sketches As String
        Get
            If IsNothing(m_strProperty(145)) Then
                ' Gives "Crowning Sketches".
                Return Replace("Crowning_Sketches", "_", " ")
            Else
                Return m_strProperty(145)
            End If
        End Get

        Set(value As String)
            m_strProperty(145) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Bore_Diameter is held in slot 146.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Bore_Diameter As String
        Get
            If IsNothing(m_strProperty(146)) Then
                ' Gives "Bore Diameter".
                Return Replace("Bore_Diameter", "_", " ")
            Else
                Return m_strProperty(146)
            End If
        End Get

        Set(value As String)
            m_strProperty(146) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Bore_Chamfer is held in slot 147.
    ''' </summary>
    <Category("Language"),
    PropertyOrder(100),
    Description("")>
    Public Property Bore_Chamfer As String
        Get
            ' Slot 147 is the highest index used here. It is why the array needs at least 148
            ' elements.
            If IsNothing(m_strProperty(147)) Then
                Return Replace("Bore_Chamfer", "_", " ")
            Else
                Return m_strProperty(147)
            End If
        End Get

        Set(value As String)
            ' Assigning "Chamfer:" stores "Chamfer". Assigning Nothing or "" leaves slot 147 as
            ' Nothing, so "Bore Chamfer" is shown.
            m_strProperty(147) = Replace(value, ":", "")
        End Set
    End Property

#End Region

#End Region

End Class
