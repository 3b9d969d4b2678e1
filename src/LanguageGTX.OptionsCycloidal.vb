Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Xml.Serialization
Imports System.Windows.Forms

Partial Public Class LanguageGTX


    ''' <summary>
    ''' Each label in this file follows one pattern. The getter returns the stored translation when
    ''' there is one. Otherwise it returns the built-in English text with underscores turned into
    ''' spaces, for example "Pitch_Diameter_of_Pins" becomes "Pitch Diameter of Pins". Every label
    ''' uses category "Language" and order 100, so they all fall into one group in the grid.
    ''' </summary>
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Ratio() As String
        Get
            ' Only a slot that still holds Nothing falls back to English. Any value assigned
            ' through the setter is returned as stored, even one that matches the English. This
            ' read has no guard, so slot 296 must already exist in the array.
            If m_strProperty(296) Is Nothing Then Return Replace("Ratio", "_", " ")
            ' This line is reached once slot 296 holds a value. The text comes back exactly as the
            ' setter left it: colons are gone, but underscores are not turned into spaces.
            Return m_strProperty(296)
        End Get
        Set(ByVal value As String)
            ' A colon is stripped from translated text when it is set, so "Ratio:" is stored as
            ' "Ratio". Underscores in a translation are not turned into spaces, because only the
            ' built-in text goes through that replacement.
            m_strProperty(296) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Each property reads and writes one fixed slot. The slots rise by one per property in file
    ''' order, from 296 to 343. The slot number, not the property name, ties a label to its stored
    ''' translation.
    ''' </summary>
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Pitch_Diameter_of_Pins() As String
        Get
            If m_strProperty(297) Is Nothing Then Return Replace("Pitch_Diameter_of_Pins", "_", " ")
            Return m_strProperty(297)
        End Get
        Set(ByVal value As String)
            ' Every colon is removed, not only a trailing one. A translation "Diam.: pins" is
            ' stored as "Diam. pins".
            m_strProperty(297) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Eccentric_Radius() As String
        Get
            ' With no translation stored, "Eccentric_Radius" comes back as "Eccentric Radius". The
            ' getter returns this on every read and never writes it into slot 298.
            If m_strProperty(298) Is Nothing Then Return Replace("Eccentric_Radius", "_", " ")
            Return m_strProperty(298)
        End Get
        Set(ByVal value As String)
            m_strProperty(298) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property r1() As String
        Get
            ' "r1" has no underscore, so the fallback is "r1" exactly as written, lower case
            ' included.
            If m_strProperty(299) Is Nothing Then Return Replace("r1", "_", " ")
            Return m_strProperty(299)
        End Get
        Set(ByVal value As String)
            m_strProperty(299) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property r2() As String
        Get
            ' r2 uses slot 300, right after r1's 299. Swapping the two numbers would swap the
            ' translations the two labels show, and nothing would report it.
            If m_strProperty(300) Is Nothing Then Return Replace("r2", "_", " ")
            Return m_strProperty(300)
        End Get
        Set(ByVal value As String)
            ' Colons are stripped only on assignment through a setter. A value placed in the array
            ' by any other route keeps whatever colons it has.
            m_strProperty(300) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Points_per_Lobe() As String
        Get
            ' "Points_per_Lobe" becomes "Points per Lobe". The lower-case "per" stays, because
            ' only underscores are changed.
            If m_strProperty(301) Is Nothing Then Return Replace("Points_per_Lobe", "_", " ")
            Return m_strProperty(301)
        End Get
        Set(ByVal value As String)
            m_strProperty(301) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Current_Language() As String
        Get
            ' The built-in text here does not match the property name. It reads "Label Language",
            ' so renaming the property leaves this label unchanged.
            If m_strProperty(302) Is Nothing Then Return Replace("Label_Language", "_", " ")
            ' Once slot 302 is set, the stored text is returned as it is. The mismatch between the
            ' name and the English fallback shows only while the slot is Nothing.
            Return m_strProperty(302)
        End Get
        Set(ByVal value As String)
            m_strProperty(302) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Major_Pitch_Radius() As String
        Get
            ' The Major and Minor labels come in pairs: slots 303 and 304 for the pitch radii, and
            ' 306 and 307 for the outside radii. Each pair must stay adjacent so that a
            ' translation table kept in slot order still matches.
            If m_strProperty(303) Is Nothing Then Return Replace("Major_Pitch_Radius", "_", " ")
            Return m_strProperty(303)
        End Get
        Set(ByVal value As String)
            m_strProperty(303) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Minor_Pitch_Radius() As String
        Get
            ' The fallback is "Minor Pitch Radius", built fresh on each read while slot 304 is
            ' empty.
            If m_strProperty(304) Is Nothing Then Return Replace("Minor_Pitch_Radius", "_", " ")
            Return m_strProperty(304)
        End Get
        Set(ByVal value As String)
            m_strProperty(304) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Pitch_Curve_Length() As String
        Get
            ' "Pitch_Curve_Length" has two underscores, and both become spaces: "Pitch Curve
            ' Length".
            If m_strProperty(305) Is Nothing Then Return Replace("Pitch_Curve_Length", "_", " ")
            Return m_strProperty(305)
        End Get
        Set(ByVal value As String)
            m_strProperty(305) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Major_Outside_Radius() As String
        Get
            ' The getter reads slot 306 directly, so the array must hold at least 307 entries
            ' before this label is shown.
            If m_strProperty(306) Is Nothing Then Return Replace("Major_Outside_Radius", "_", " ")
            Return m_strProperty(306)
        End Get
        Set(ByVal value As String)
            m_strProperty(306) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Minor_Outside_Radius() As String
        Get
            ' Slot 307 closes the second Major/Minor pair. The label after it moves on to slot
            ' 308.
            If m_strProperty(307) Is Nothing Then Return Replace("Minor_Outside_Radius", "_", " ")
            Return m_strProperty(307)
        End Get
        Set(ByVal value As String)
            m_strProperty(307) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property GoNotGo() As String
        Get
            ' The built-in text has no underscores, so the replacement changes nothing and the
            ' slash is kept, giving "Go/NotGo".
            If m_strProperty(308) Is Nothing Then Return Replace("Go/NotGo", "_", " ")
            Return m_strProperty(308)
        End Get
        Set(ByVal value As String)
            ' Slashes pass through the setter unchanged. A translation "Go/NoGo:" is stored as
            ' "Go/NoGo".
            m_strProperty(308) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Language_Selector() As String
        Get
            ' "Language_Selector" comes back as "Language Selector" until slot 309 receives a
            ' translation.
            If m_strProperty(309) Is Nothing Then Return Replace("Language_Selector", "_", " ")
            Return m_strProperty(309)
        End Get
        Set(ByVal value As String)
            m_strProperty(309) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Decimal_Places() As String
        Get
            ' The fallback "Decimal Places" is only a caption. The setter stores text and nothing
            ' in this property holds a count of places.
            If m_strProperty(310) Is Nothing Then Return Replace("Decimal_Places", "_", " ")
            Return m_strProperty(310)
        End Get
        Set(ByVal value As String)
            m_strProperty(310) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Default_Units() As String
        Get
            ' Slot 311 gives "Default Units" while empty. A stored translation replaces it
            ' completely, with no merging with the English.
            If m_strProperty(311) Is Nothing Then Return Replace("Default_Units", "_", " ")
            Return m_strProperty(311)
        End Get
        Set(ByVal value As String)
            m_strProperty(311) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Involute_Precision() As String
        Get
            ' "Involute_Precision" becomes "Involute Precision". Like every label here, it depends
            ' on slot 312 already existing in the array.
            If m_strProperty(312) Is Nothing Then Return Replace("Involute_Precision", "_", " ")
            Return m_strProperty(312)
        End Get
        Set(ByVal value As String)
            m_strProperty(312) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Line_Weight() As String
        Get
            ' While slot 313 is Nothing, "Line_Weight" becomes "Line Weight".
            If m_strProperty(313) Is Nothing Then Return Replace("Line_Weight", "_", " ")
            Return m_strProperty(313)
        End Get
        Set(ByVal value As String)
            m_strProperty(313) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Font_Options() As String
        Get
            ' Slots 314 and 315 hold the font and colour option captions next to each other, in
            ' that order.
            If m_strProperty(314) Is Nothing Then Return Replace("Font_Options", "_", " ")
            Return m_strProperty(314)
        End Get
        Set(ByVal value As String)
            m_strProperty(314) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Color_Options() As String
        Get
            If m_strProperty(315) Is Nothing Then Return Replace("Color_Options", "_", " ")
            Return m_strProperty(315)
        End Get
        Set(ByVal value As String)
            m_strProperty(315) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property CAD_Version() As String
        Get
            ' Only underscores change, so the upper-case "CAD" is kept: the fallback is "CAD
            ' Version".
            If m_strProperty(316) Is Nothing Then Return Replace("CAD_Version", "_", " ")
            Return m_strProperty(316)
        End Get
        Set(ByVal value As String)
            m_strProperty(316) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Constrain_Involute_Sketch() As String
        Get
            ' "Constrain_Involute_Sketch" becomes "Constrain Involute Sketch" while slot 317 is
            ' empty.
            If m_strProperty(317) Is Nothing Then Return Replace("Constrain_Involute_Sketch", "_", " ")
            Return m_strProperty(317)
        End Get
        Set(ByVal value As String)
            m_strProperty(317) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Assembly_Template_File() As String
        Get
            If m_strProperty(318) Is Nothing Then Return Replace("Assembly_Template_File", "_", " ")
            Return m_strProperty(318)
        End Get
        Set(ByVal value As String)
            ' The colon stripping applies to any text, so even a translated caption that mentions
            ' a path loses its colons here.
            m_strProperty(318) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Part_Template_File() As String
        Get
            ' Slots 318 and 319 hold the assembly and part template captions in that order.
            If m_strProperty(319) Is Nothing Then Return Replace("Part_Template_File", "_", " ")
            Return m_strProperty(319)
        End Get
        Set(ByVal value As String)
            m_strProperty(319) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Tooth_Creation() As String
        Get
            ' While slot 320 is empty, "Tooth_Creation" becomes "Tooth Creation".
            If m_strProperty(320) Is Nothing Then Return Replace("Tooth_Creation", "_", " ")
            Return m_strProperty(320)
        End Get
        Set(ByVal value As String)
            m_strProperty(320) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Show_Minimum_Tooth_Thickness() As String
        Get
            ' Four underscores become four spaces: "Show Minimum Tooth Thickness".
            If m_strProperty(321) Is Nothing Then Return Replace("Show_Minimum_Tooth_Thickness", "_", " ")
            Return m_strProperty(321)
        End Get
        Set(ByVal value As String)
            m_strProperty(321) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Gradient_Control() As String
        Get
            ' Slot 322 gives "Gradient Control" until a translation is stored.
            If m_strProperty(322) Is Nothing Then Return Replace("Gradient_Control", "_", " ")
            Return m_strProperty(322)
        End Get
        Set(ByVal value As String)
            m_strProperty(322) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property HUB_MOUNTING() As String
        Get
            ' Case is never changed, so the fallback stays all capitals: "HUB MOUNTING".
            If m_strProperty(323) Is Nothing Then Return Replace("HUB_MOUNTING", "_", " ")
            Return m_strProperty(323)
        End Get
        Set(ByVal value As String)
            m_strProperty(323) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Show_Line_of_Action() As String
        Get
            ' "Show_Line_of_Action" becomes "Show Line of Action". The lower-case "of" is kept.
            If m_strProperty(324) Is Nothing Then Return Replace("Show_Line_of_Action", "_", " ")
            Return m_strProperty(324)
        End Get
        Set(ByVal value As String)
            m_strProperty(324) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Show_Over_Under_Pins() As String
        Get
            ' The built-in text keeps a slash where the property name has an underscore. It comes
            ' out as "Show Over/Under Pins", not "Show Over Under Pins".
            If m_strProperty(325) Is Nothing Then Return Replace("Show_Over/Under_Pins", "_", " ")
            Return m_strProperty(325)
        End Get
        Set(ByVal value As String)
            ' The setter keeps slashes, so a translated "Over/Under" form survives. Only colons
            ' are removed.
            m_strProperty(325) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Number_1() As String
        Get
            ' The three numbered labels use consecutive slots 326, 327 and 328. Reordering them
            ' changes which stored translation each one shows.
            If m_strProperty(326) Is Nothing Then Return Replace("Number_1", "_", " ")
            Return m_strProperty(326)
        End Get
        Set(ByVal value As String)
            m_strProperty(326) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Number_2() As String
        Get
            ' Slot 327 sits between Number_1 and Number_3. The fallback is "Number 2".
            If m_strProperty(327) Is Nothing Then Return Replace("Number_2", "_", " ")
            Return m_strProperty(327)
        End Get
        Set(ByVal value As String)
            m_strProperty(327) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Number_3() As String
        Get
            ' "Number_3" becomes "Number 3". This is the last of the three numbered slots.
            If m_strProperty(328) Is Nothing Then Return Replace("Number_3", "_", " ")
            Return m_strProperty(328)
        End Get
        Set(ByVal value As String)
            m_strProperty(328) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Clearance_Additional() As String
        Get
            ' "Clearance_Additional" becomes "Clearance Additional", keeping the word order of the
            ' name.
            If m_strProperty(329) Is Nothing Then Return Replace("Clearance_Additional", "_", " ")
            Return m_strProperty(329)
        End Get
        Set(ByVal value As String)
            m_strProperty(329) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' The export and import labels sit in adjacent slots 330 and 331. A stored translation table
    ''' written in slot order must keep this pairing.
    ''' </summary>
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Export_Company_Standards() As String
        Get
            If m_strProperty(330) Is Nothing Then Return Replace("Export_Company_Standards", "_", " ")
            Return m_strProperty(330)
        End Get
        Set(ByVal value As String)
            m_strProperty(330) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Import_Company_Standards() As String
        Get
            ' "Import_Company_Standards" becomes "Import Company Standards" while slot 331 is
            ' Nothing.
            If m_strProperty(331) Is Nothing Then Return Replace("Import_Company_Standards", "_", " ")
            Return m_strProperty(331)
        End Get
        Set(ByVal value As String)
            m_strProperty(331) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Exit_Text() As String
        Get
            ' Unlike its neighbours, this read is guarded, so a short or missing array does not
            ' throw out of the property grid.
            Try
                ' Only this read can throw. When slot 332 exists but is Nothing, the English
                ' "Exit" is returned and the array is left untouched.
                If m_strProperty(332) Is Nothing Then Return Replace("Exit", "_", " ")
            Catch ex As Exception
                ' Here the read failed, for example because slot 332 is past the end of the array.
                ' The array is grown to an upper bound of 505, giving 506 slots, and Preserve
                ' keeps every translation already stored. This getter is the only place in this
                ' file that grows the array, and the setter below does not.
                ReDim Preserve m_strProperty(505)
                ' After growing, slot 332 is still empty, so the built-in English text is returned
                ' directly.
                Return Replace("Exit", "_", " ")
            End Try

            ' Execution gets here only when the guarded read found a non-Nothing value, so slot
            ' 332 is known to exist.
            Return m_strProperty(332)
        End Get
        Set(ByVal value As String)
            ' This setter writes to slot 332 without the guard used in the getter above. If the
            ' array has not yet been grown to cover this slot, the write fails.
            m_strProperty(332) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property General_Options() As String
        Get
            ' Slot 333 is read without a guard, even though it sits between the two guarded labels
            ' at 332 and 334.
            If m_strProperty(333) Is Nothing Then Return Replace("General_Options", "_", " ")
            Return m_strProperty(333)
        End Get
        Set(ByVal value As String)
            m_strProperty(333) = Replace(value, ":", "")
        End Set
    End Property

    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Minimize() As String
        Get
            ' Minimize uses the same guard as Exit_Text but recovers differently. Its catch block
            ' does not return; control falls through to the shared return below.
            Try
                If m_strProperty(334) Is Nothing Then Return Replace("Minimize", "_", " ")
            Catch ex As Exception
                ' This runs only when the read failed, so after it the array has 506 slots and
                ' slot 334 exists. Translations already stored are kept by Preserve.
                ReDim Preserve m_strProperty(505)
                ' Unlike Exit_Text, this writes the English text into the slot, so slot 334 is no
                ' longer Nothing. For example, the first failing read stores "Minimize", and later
                ' reads return that stored value until the setter replaces it. This write bypasses
                ' the setter's colon stripping.
                m_strProperty(334) = Replace("Minimize", "_", " ")
            End Try

            ' This returns either the translation found by the read or the English text that the
            ' catch block just stored.
            Return m_strProperty(334)
        End Get
        Set(ByVal value As String)
            ' Like the other setters, this writes directly and relies on the array already
            ' reaching slot 334. Reading the getter once beforehand grows the array if it is
            ' shorter.
            m_strProperty(334) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Undo() As String
        Get
            ' Slots 335 to 343 have no guard. Once the Exit_Text or Minimize getter has grown the
            ' array to 506 slots, these reads are covered.
            If m_strProperty(335) Is Nothing Then Return Replace("Undo", "_", " ")
            Return m_strProperty(335)
        End Get
        Set(ByVal value As String)
            m_strProperty(335) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Redo() As String
        Get
            ' Undo and Redo occupy adjacent slots 335 and 336, in that order.
            If m_strProperty(336) Is Nothing Then Return Replace("Redo", "_", " ")
            Return m_strProperty(336)
        End Get
        Set(ByVal value As String)
            m_strProperty(336) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Component_Selector() As String
        Get
            If m_strProperty(337) Is Nothing Then Return Replace("Component_Selector", "_", " ")
            Return m_strProperty(337)
        End Get
        Set(ByVal value As String)
            m_strProperty(337) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Tether() As String
        Get
            ' The single-word fallback "Tether" passes through the replacement unchanged.
            If m_strProperty(338) Is Nothing Then Return Replace("Tether", "_", " ")
            Return m_strProperty(338)
        End Get
        Set(ByVal value As String)
            m_strProperty(338) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
     DescriptionAttribute("")> Public Property Loading() As String
        Get
            ' "Loading" has no underscore either, so it is returned exactly as written while slot
            ' 339 is empty.
            If m_strProperty(339) Is Nothing Then Return Replace("Loading", "_", " ")
            Return m_strProperty(339)
        End Get
        Set(ByVal value As String)
            m_strProperty(339) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
    DescriptionAttribute("")> Public Property Bending_Strength() As String
        Get
            ' The built-in text is shorter than the property name and shows only "Bending".
            If m_strProperty(340) Is Nothing Then Return Replace("Bending", "_", " ")
            ' A stored translation may be longer than "Bending", because the translation is
            ' returned as it is.
            Return m_strProperty(340)
        End Get
        Set(ByVal value As String)
            m_strProperty(340) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
    DescriptionAttribute("")> Public Property Pitting_Resistance() As String
        Get
            ' The built-in text is shorter than the property name and shows only "Pitting".
            If m_strProperty(341) Is Nothing Then Return Replace("Pitting", "_", " ")
            Return m_strProperty(341)
        End Get
        Set(ByVal value As String)
            m_strProperty(341) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
    DescriptionAttribute("")> Public Property T_Torque_IN_LBS() As String
        Get
            ' The built-in text contains an equals sign that the property name cannot hold, so it
            ' comes out as "T = Torque IN LBS".
            If m_strProperty(342) Is Nothing Then Return Replace("T_=_Torque_IN_LBS", "_", " ")
            ' Once slot 342 is set, the translation replaces the whole "T = Torque IN LBS"
            ' caption.
            Return m_strProperty(342)
        End Get
        Set(ByVal value As String)
            ' Colons are removed, but equals signs are not. "T = Torque: in-lb" is stored as "T =
            ' Torque in-lb".
            m_strProperty(342) = Replace(value, ":", "")
        End Set
    End Property
    <CategoryAttribute("Language"), OrderedPropertyGrid.PropertyOrder(100),
    DescriptionAttribute("")> Public Property HP_Input_Horsepower() As String
        Get
            ' This built-in text is already written with spaces and a dash, so the underscore
            ' replacement leaves "HP - Input Horsepower" as it is.
            If m_strProperty(343) Is Nothing Then Return Replace("HP - Input Horsepower", "_", " ")
            ' Slot 343 is the highest slot read in this file. The array must hold at least 344
            ' entries before this label is shown.
            Return m_strProperty(343)
        End Get
        Set(ByVal value As String)
            m_strProperty(343) = Replace(value, ":", "")
        End Set
    End Property

End Class
