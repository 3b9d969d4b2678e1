Imports System
Imports System.ComponentModel

Partial Public Class LanguageGTX

    ''' <summary>
    ''' All properties in this file share order 100, so this attribute does not rank them against
    ''' each other. Only a different value would place one ahead of or behind this group.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hub_Diameter_1st() As String
        Get
            ' Only Nothing triggers the fallback, and any string already stored is returned as is.
            ' The fallback is built from the quoted literal, not from the property name, so
            ' renaming the property leaves the default caption unchanged unless the literal is
            ' edited too. Example: "Hub_Diameter_1st" is shown as "Hub Diameter 1st".
            If IsNothing(m_strProperty(148)) Then Return Replace("Hub_Diameter_1st", "_", " ") Else Return m_strProperty(148)
        End Get
        Set(value As String)
            ' Every colon is removed, not just a trailing one. "Hub Diameter:" is stored as "Hub
            ' Diameter", and "A:B" is stored as "AB". A caption set through this property
            ' therefore never carries a colon of its own.
            m_strProperty(148) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' This property follows the same pattern as Hub_Diameter_1st above, with the getter and the
    ''' setter both using slot 149. The two indices must match. If they differed, a translation set
    ''' here would be read back through a different caption.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hub_Projection_1st() As String
        Get
            ' The getter never writes the default back, so the slot stays Nothing until a value is
            ' set, and the default is rebuilt on each read.
            If IsNothing(m_strProperty(149)) Then Return Replace("Hub_Projection_1st", "_", " ") Else Return m_strProperty(149)
        End Get
        Set(value As String)
            ' The getter returns stored text exactly as it was written here, minus any colons.
            ' Setting "Hub Projection:" and then reading the property gives "Hub Projection".
            m_strProperty(149) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The three 1st-hub captions sit in consecutive slots 148, 149 and 150 of the shared
    ''' m_strProperty array, in the same order as the properties appear in this file.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hub_Chamfer_1st() As String
        Get
            ' When slot 150 is unset, this reads "Hub Chamfer 1st". Each underscore in the literal
            ' becomes one space, and no other character changes.
            If IsNothing(m_strProperty(150)) Then Return Replace("Hub_Chamfer_1st", "_", " ") Else Return m_strProperty(150)
        End Get
        Set(value As String)
            ' Underscores in a stored value are kept, because only the fallback literal goes
            ' through the underscore replacement. A translation set as "Hub_Chamfer" is returned
            ' with its underscore still in place.
            m_strProperty(150) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Category "Language" puts this caption in the same grid group as the other captions in this
    ''' file. The empty Description gives the grid no help text to show for it.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hub_Diameter_2nd() As String
        Get
            ' The second hub block follows the first one slot later. Slots 148 to 150 hold the 1st
            ' captions and 151 to 153 hold the 2nd.
            If IsNothing(m_strProperty(151)) Then Return Replace("Hub_Diameter_2nd", "_", " ") Else Return m_strProperty(151)
        End Get
        Set(value As String)
            ' A write here changes only slot 151. The 1st-hub diameter caption in slot 148 keeps
            ' its own value, so the two hubs can carry different translations.
            m_strProperty(151) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hub_Projection_2nd() As String
        Get
            ' When slot 152 is unset, this reads "Hub Projection 2nd". It differs from the 1st-hub
            ' default only in its last word.
            If IsNothing(m_strProperty(152)) Then Return Replace("Hub_Projection_2nd", "_", " ") Else Return m_strProperty(152)
        End Get
        Set(value As String)
            m_strProperty(152) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The 2nd chamfer at slot 153 ends the hub block. The keyway captions start at the very next
    ''' slot, 154.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hub_Chamfer_2nd() As String
        Get
            ' An unset slot 153 gives "Hub Chamfer 2nd", built from the literal and not from any
            ' stored text.
            If IsNothing(m_strProperty(153)) Then Return Replace("Hub_Chamfer_2nd", "_", " ") Else Return m_strProperty(153)
        End Get
        Set(value As String)
            m_strProperty(153) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Keyway, Keyway_Depth, Keyway_Width and Keyway_Position take slots 154 to 157 in that order,
    ''' with no gap between them.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Keyway() As String
        Get
            ' With no underscore in the literal, the fallback is just "Keyway".
            If IsNothing(m_strProperty(154)) Then Return Replace("Keyway", "_", " ") Else Return m_strProperty(154)
        End Get
        Set(value As String)
            ' A translated "Keyway:" is stored as "Keyway", so the getter never returns a colon
            ' for this slot.
            m_strProperty(154) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Keyway_Depth() As String
        Get
            ' When slot 155 is unset, the getter returns "Keyway Depth".
            If IsNothing(m_strProperty(155)) Then Return Replace("Keyway_Depth", "_", " ") Else Return m_strProperty(155)
        End Get
        Set(value As String)
            m_strProperty(155) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Keyway_Width() As String
        Get
            ' When slot 156 is unset, the getter returns "Keyway Width".
            If IsNothing(m_strProperty(156)) Then Return Replace("Keyway_Width", "_", " ") Else Return m_strProperty(156)
        End Get
        Set(value As String)
            m_strProperty(156) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Keyway_Position() As String
        Get
            ' When slot 157 is unset, the getter returns "Keyway Position". This is the last
            ' keyway caption before the bushing captions.
            If IsNothing(m_strProperty(157)) Then Return Replace("Keyway_Position", "_", " ") Else Return m_strProperty(157)
        End Get
        Set(value As String)
            m_strProperty(157) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Bushing_Side at slot 158 is followed by two taper bushing captions: the pinion one at 159
    ''' and the gear one at 160.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Bushing_Side() As String
        Get
            If IsNothing(m_strProperty(158)) Then Return Replace("Bushing_Side", "_", " ") Else Return m_strProperty(158)
        End Get
        Set(value As String)
            m_strProperty(158) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Taper_Bushing_Pinion() As String
        Get
            ' When slot 159 is unset, this reads "Taper Bushing Pinion". The gear caption in the
            ' next slot has its own default and its own stored value.
            If IsNothing(m_strProperty(159)) Then Return Replace("Taper_Bushing_Pinion", "_", " ") Else Return m_strProperty(159)
        End Get
        Set(value As String)
            m_strProperty(159) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Taper_Bushing_Gear() As String
        Get
            ' When slot 160 is unset, this reads "Taper Bushing Gear".
            If IsNothing(m_strProperty(160)) Then Return Replace("Taper_Bushing_Gear", "_", " ") Else Return m_strProperty(160)
        End Get
        Set(value As String)
            m_strProperty(160) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Addendum_Modification_Coefficients() As String
        Get
            ' This is the longest default here. "Addendum_Modification_Coefficients" becomes
            ' "Addendum Modification Coefficients", and a set translation replaces it whole.
            If IsNothing(m_strProperty(161)) Then Return Replace("Addendum_Modification_Coefficients", "_", " ") Else Return m_strProperty(161)
        End Get
        Set(value As String)
            m_strProperty(161) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Sum_of_Addendum() As String
        Get
            ' When slot 162 is unset, this reads "Sum of Addendum", and the lowercase "of" is kept
            ' as written.
            If IsNothing(m_strProperty(162)) Then Return Replace("Sum_of_Addendum", "_", " ") Else Return m_strProperty(162)
        End Get
        Set(value As String)
            m_strProperty(162) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Modification_Coefficients() As String
        Get
            ' "Modification Coefficients" also forms the end of the default at slot 161, but slots
            ' 161 and 163 are set and read on their own. Translating one does not change the
            ' other.
            If IsNothing(m_strProperty(163)) Then Return Replace("Modification_Coefficients", "_", " ") Else Return m_strProperty(163)
        End Get
        Set(value As String)
            m_strProperty(163) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Pinion_Stronger at slot 164 and Gear_Stronger at slot 165 form a pair of adjacent captions.
    ''' Each has its own fallback.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Pinion_Stronger() As String
        Get
            If IsNothing(m_strProperty(164)) Then Return Replace("Pinion_Stronger", "_", " ") Else Return m_strProperty(164)
        End Get
        Set(value As String)
            m_strProperty(164) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Gear_Stronger() As String
        Get
            ' When slot 165 is unset, the getter returns "Gear Stronger".
            If IsNothing(m_strProperty(165)) Then Return Replace("Gear_Stronger", "_", " ") Else Return m_strProperty(165)
        End Get
        Set(value As String)
            m_strProperty(165) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Automatically_Adjust_for() As String
        Get
            ' Underscores become spaces but letter case is kept, so the default reads
            ' "Automatically Adjust for" with a lowercase "for".
            If IsNothing(m_strProperty(166)) Then Return Replace("Automatically_Adjust_for", "_", " ") Else Return m_strProperty(166)
        End Get
        Set(value As String)
            m_strProperty(166) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Spur_Inspection at slot 167 starts a run of inspection captions that continues without a gap
    ''' through slot 175.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Spur_Inspection() As String
        Get
            If IsNothing(m_strProperty(167)) Then Return Replace("Spur_Inspection", "_", " ") Else Return m_strProperty(167)
        End Get
        Set(value As String)
            m_strProperty(167) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Measurement_Over_or_Under_Pins() As String
        Get
            ' The five underscores in this literal give a six-word default, "Measurement Over or
            ' Under Pins".
            If IsNothing(m_strProperty(168)) Then Return Replace("Measurement_Over_or_Under_Pins", "_", " ") Else Return m_strProperty(168)
        End Get
        Set(value As String)
            m_strProperty(168) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Pin_Diameter() As String
        Get
            ' When slot 169 is unset, the getter returns "Pin Diameter".
            If IsNothing(m_strProperty(169)) Then Return Replace("Pin_Diameter", "_", " ") Else Return m_strProperty(169)
        End Get
        Set(value As String)
            m_strProperty(169) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Three different slots hold captions that contain "Over or Under Pins": 168, 170 and 171.
    ''' Setting one of them leaves the other two at their own values or defaults.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Over_or_Under_Pins() As String
        Get
            If IsNothing(m_strProperty(170)) Then Return Replace("Over_or_Under_Pins", "_", " ") Else Return m_strProperty(170)
        End Get
        Set(value As String)
            m_strProperty(170) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Over_or_Under_Pins_Min() As String
        Get
            ' The suffix is not expanded, so the default is "Over or Under Pins Min".
            If IsNothing(m_strProperty(171)) Then Return Replace("Over_or_Under_Pins_Min", "_", " ") Else Return m_strProperty(171)
        End Get
        Set(value As String)
            m_strProperty(171) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Span_Measurement at slot 172 and Teeth_to_Gage_Over at slot 173 sit between the pin captions
    ''' and the plain Measurement caption at 174.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Span_Measurement() As String
        Get
            If IsNothing(m_strProperty(172)) Then Return Replace("Span_Measurement", "_", " ") Else Return m_strProperty(172)
        End Get
        Set(value As String)
            m_strProperty(172) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Teeth_to_Gage_Over() As String
        Get
            ' When slot 173 is unset, this reads "Teeth to Gage Over". The spelling comes from the
            ' literal, so changing the caption means editing that literal.
            If IsNothing(m_strProperty(173)) Then Return Replace("Teeth_to_Gage_Over", "_", " ") Else Return m_strProperty(173)
        End Get
        Set(value As String)
            m_strProperty(173) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Measurement() As String
        Get
            ' With no underscore in the literal, the fallback for slot 174 is simply
            ' "Measurement". This slot is separate from the longer measurement captions around it.
            If IsNothing(m_strProperty(174)) Then Return Replace("Measurement", "_", " ") Else Return m_strProperty(174)
        End Get
        Set(value As String)
            m_strProperty(174) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Measurement_Minimum() As String
        Get
            ' Slot 175 is the last one before the jump to 177, which is used by
            ' Chordal_Measurement.
            If IsNothing(m_strProperty(175)) Then Return Replace("Measurement_Minimum", "_", " ") Else Return m_strProperty(175)
        End Get
        Set(value As String)
            m_strProperty(175) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Chordal_Measurement() As String
        Get
            ' Slots run from 148 to 175 and then resume at 177, and this property is bound to 177,
            ' not 176. No property in this file reads or writes slot 176. Renumbering from here
            ' would move every later caption onto a different stored translation.
            If IsNothing(m_strProperty(177)) Then Return Replace("Chordal_Measurement", "_", " ") Else Return m_strProperty(177)
        End Get
        Set(value As String)
            m_strProperty(177) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Reference_Circle, Tooth_Height, Thickness and Thickness_Minimum use slots 178 to 181 in
    ''' order, continuing from Chordal_Measurement at 177.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Reference_Circle() As String
        Get
            If IsNothing(m_strProperty(178)) Then Return Replace("Reference_Circle", "_", " ") Else Return m_strProperty(178)
        End Get
        Set(value As String)
            m_strProperty(178) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Tooth_Height() As String
        Get
            ' When slot 179 is unset, the getter returns "Tooth Height".
            If IsNothing(m_strProperty(179)) Then Return Replace("Tooth_Height", "_", " ") Else Return m_strProperty(179)
        End Get
        Set(value As String)
            m_strProperty(179) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Thickness() As String
        Get
            If IsNothing(m_strProperty(180)) Then Return Replace("Thickness", "_", " ") Else Return m_strProperty(180)
        End Get
        Set(value As String)
            m_strProperty(180) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Thickness_Minimum() As String
        Get
            ' When slot 181 is unset, this reads "Thickness Minimum". A set translation replaces
            ' the whole phrase, not just the added word.
            If IsNothing(m_strProperty(181)) Then Return Replace("Thickness_Minimum", "_", " ") Else Return m_strProperty(181)
        End Get
        Set(value As String)
            m_strProperty(181) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Master_Test_Gear and Master_Pitch_Diameter use slots 182 and 183. The two Test_Radius
    ''' captions follow at 184 and 185.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Master_Test_Gear() As String
        Get
            If IsNothing(m_strProperty(182)) Then Return Replace("Master_Test_Gear", "_", " ") Else Return m_strProperty(182)
        End Get
        Set(value As String)
            m_strProperty(182) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Master_Pitch_Diameter() As String
        Get
            If IsNothing(m_strProperty(183)) Then Return Replace("Master_Pitch_Diameter", "_", " ") Else Return m_strProperty(183)
        End Get
        Set(value As String)
            m_strProperty(183) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Test_Radius_Max_Actual() As String
        Get
            ' When slot 184 is unset, this reads "Test Radius Max Actual". The Min caption in slot
            ' 185 differs only by that one word.
            If IsNothing(m_strProperty(184)) Then Return Replace("Test_Radius_Max_Actual", "_", " ") Else Return m_strProperty(184)
        End Get
        Set(value As String)
            m_strProperty(184) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Test_Radius_Min_Actual() As String
        Get
            If IsNothing(m_strProperty(185)) Then Return Replace("Test_Radius_Min_Actual", "_", " ") Else Return m_strProperty(185)
        End Get
        Set(value As String)
            m_strProperty(185) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hunting_Mesh() As String
        Get
            ' When slot 186 is unset, the getter returns "Hunting Mesh".
            If IsNothing(m_strProperty(186)) Then Return Replace("Hunting_Mesh", "_", " ") Else Return m_strProperty(186)
        End Get
        Set(value As String)
            m_strProperty(186) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Bevel_Type at slot 187 comes right before Manufacturing_Method at 188. The bevel-related
    ''' captions then continue through slot 197.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Bevel_Type() As String
        Get
            If IsNothing(m_strProperty(187)) Then Return Replace("Bevel_Type", "_", " ") Else Return m_strProperty(187)
        End Get
        Set(value As String)
            m_strProperty(187) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Manufacturing_Method() As String
        Get
            ' Unlike every other fallback here, this default is a fixed caption and not the
            ' property name, so an unset slot 188 shows "Full Fillet Radius (hobbed)" rather than
            ' "Manufacturing Method". The literal holds no underscore, so the Replace call leaves
            ' it unchanged.
            If IsNothing(m_strProperty(188)) Then Return Replace("Full Fillet Radius (hobbed)", "_", " ") Else Return m_strProperty(188)
        End Get
        Set(value As String)
            ' A translation set here replaces the fixed default. Colons are removed from it, but
            ' parentheses such as those in "(hobbed)" are kept.
            m_strProperty(188) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property AGMA_Class() As String
        Get
            ' Capitals are kept as written, so "AGMA_Class" shows as "AGMA Class".
            If IsNothing(m_strProperty(189)) Then Return Replace("AGMA_Class", "_", " ") Else Return m_strProperty(189)
        End Get
        Set(value As String)
            m_strProperty(189) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Spiral_Angle at slot 190 and Hand_of_Spiral_Pinion at slot 191 are adjacent. Each property
    ''' stores its own translation.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Spiral_Angle() As String
        Get
            If IsNothing(m_strProperty(190)) Then Return Replace("Spiral_Angle", "_", " ") Else Return m_strProperty(190)
        End Get
        Set(value As String)
            m_strProperty(190) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Hand_of_Spiral_Pinion() As String
        Get
            ' When slot 191 is unset, this reads "Hand of Spiral Pinion", and the lowercase "of"
            ' is kept.
            If IsNothing(m_strProperty(191)) Then Return Replace("Hand_of_Spiral_Pinion", "_", " ") Else Return m_strProperty(191)
        End Get
        Set(value As String)
            m_strProperty(191) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Generating_Diameter() As String
        Get
            ' When slot 192 is unset, the getter returns "Generating Diameter".
            If IsNothing(m_strProperty(192)) Then Return Replace("Generating_Diameter", "_", " ") Else Return m_strProperty(192)
        End Get
        Set(value As String)
            m_strProperty(192) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property K_Factor() As String
        Get
            ' The single letter stays as it stands, so the default is "K Factor".
            If IsNothing(m_strProperty(193)) Then Return Replace("K_Factor", "_", " ") Else Return m_strProperty(193)
        End Get
        Set(value As String)
            m_strProperty(193) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Outside_Diameter at slot 194 is followed by the two pitch-angle captions at 195 and 196.
    ''' Face_Angle at 197 closes the file.
    ''' </summary>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Outside_Diameter() As String
        Get
            If IsNothing(m_strProperty(194)) Then Return Replace("Outside_Diameter", "_", " ") Else Return m_strProperty(194)
        End Get
        Set(value As String)
            m_strProperty(194) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Pitch_Angle() As String
        Get
            If IsNothing(m_strProperty(195)) Then Return Replace("Pitch_Angle", "_", " ") Else Return m_strProperty(195)
        End Get
        Set(value As String)
            m_strProperty(195) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Pitch_Angles_Sum() As String
        Get
            ' When slot 196 is unset, this reads "Pitch Angles Sum". The plural "Angles" is kept
            ' as written in the literal.
            If IsNothing(m_strProperty(196)) Then Return Replace("Pitch_Angles_Sum", "_", " ") Else Return m_strProperty(196)
        End Get
        Set(value As String)
            m_strProperty(196) = Replace(value, ":", "")
        End Set
    End Property

    <GearTrax.OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    <Category("Language")> Public Property Face_Angle() As String
        Get
            ' When slot 197 is unset, the getter returns "Face Angle". A stored translation is
            ' returned in its place, without any change.
            If IsNothing(m_strProperty(197)) Then Return Replace("Face_Angle", "_", " ") Else Return m_strProperty(197)
        End Get
        Set(value As String)
            ' Slot 197 is the highest index used here, and it sets the minimum array size noted at
            ' the field.
            m_strProperty(197) = Replace(value, ":", "")
        End Set
    End Property


End Class
