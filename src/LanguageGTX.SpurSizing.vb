Partial Public Class LanguageGTX

    'Description properties for Gear Strength Property Grid
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property RPM() As String
        Get
            ' Only Nothing selects the default. Whatever string the slot holds is returned
            ' instead, so a loaded translation overrides the default completely.
            If m_strProperty(344) Is Nothing Then
                ' The underscore replacement only matters for defaults written with underscores.
                ' For example, "Tooth_Thickness_PSI_Capacity" is shown as "Tooth Thickness PSI
                ' Capacity", while "RPM" comes back unchanged. Defaults never pass through the
                ' setter's colon filter. None of the defaults in this part holds a colon, so they
                ' already match the colon-free form that assigned text gets.
                Return Replace("RPM", "_", " ")
            Else
                ' The slot already holds a String, so ToString returns the same text. The stored
                ' value is not reformatted on the way out.
                Return m_strProperty(344).ToString
            End If
        End Get
        Set(value As String)
            ' Every colon is removed, not only a trailing one, so "RPM:" is stored as "RPM" and
            ' "a:b" as "ab". Underscores in assigned text are kept as they are, because only the
            ' built-in defaults have underscores turned into spaces. Nothing else in the value is
            ' changed, so commas, slashes, parentheses and apostrophes survive. The getter and
            ' setter of each property must use the same slot. If they drift apart, an assigned
            ' translation appears under a different caption while this one keeps showing its
            ' default.
            m_strProperty(344) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' Every property in this part carries category "Language" and order value 100, so the order
    ''' value alone does not set their relative position in the grid. The empty Description leaves
    ''' the grid's help text blank for each caption.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property REQ_W_Tooth_Load() As String
        Get
            ' Slot 345 follows RPM's 344. The captions in this part take slots 344 through 390 in
            ' the order they are declared, one slot per property, with no index shared or skipped,
            ' so a new caption needs a slot outside that run.
            If m_strProperty(345) Is Nothing Then
                ' The comma and the parenthesised part of the default are kept, because the
                ' replacement touches only underscores.
                Return Replace("REQ W = Tooth Load, LBS (along PL)", "_", " ")
            Else
                ' The getter reads the slot on every call and caches nothing, so a translation
                ' assigned after the grid was built is returned the next time the property is
                ' read.
                Return m_strProperty(345).ToString
            End If
        End Get
        Set(value As String)
            ' Assigning Nothing stores Nothing, because Replace returns Nothing when its
            ' expression is Nothing. The slot then reverts, and the next read shows the default
            ' caption again.
            m_strProperty(345) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Most captions here pair a short symbol with a description and sometimes a unit, joined by "
    ''' = ". Neither accessor gives the equals sign any meaning, so a translation may keep, drop or
    ''' reorder that layout freely.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property S_Safe_Material_Stress() As String
        Get
            ' The Is Nothing test has to come before the ToString call in the Else branch. Calling
            ' ToString on an empty slot would throw a NullReferenceException instead of yielding
            ' the default.
            If m_strProperty(346) Is Nothing Then
                Return Replace("S = Safe Material Stress PSI", "_", " ")
            Else
                Return m_strProperty(346).ToString
            End If
        End Get
        Set(value As String)
            ' Replace uses its default binary comparison here, so only the ASCII colon is matched.
            ' A full-width colon or any other colon-like character in a translation passes through
            ' and is stored unchanged.
            m_strProperty(346) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property V_Pitch_Line_Velocity() As String
        Get
            If m_strProperty(347) Is Nothing Then
                ' The caption text is independent of the property name. Here the default begins
                ' "vt =" while the name starts with V, and callers only ever see the caption text.
                Return Replace("vt = Pitch Line Velocity FPM", "_", " ")
            Else
                Return m_strProperty(347).ToString
            End If
        End Get
        Set(value As String)
            ' For example, assigning "vt = Pitch Line Velocity FPM:" stores "vt = Pitch Line
            ' Velocity FPM". That is exactly the default text, yet the slot now counts as
            ' translated and no longer falls back.
            m_strProperty(347) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Tooth_Thickness_Area and the two Tooth_Thickness_PSI captions start alike but live in slots
    ''' 348, 350 and 351, so a translation for one never changes the others.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Tooth_Thickness_Area() As String
        Get
            ' This default is already written with spaces, so its display does not depend on the
            ' underscore replacement, unlike the two Tooth_Thickness_PSI defaults further down.
            If m_strProperty(348) Is Nothing Then
                Return Replace("Tooth Thickness Area", "_", " ")
            Else
                Return m_strProperty(348).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(348) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The unit "LBS" is part of the default caption. An assigned translation replaces the whole
    ''' string, so the unit is shown only if the translated text includes it.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property W_Tooth_Safe_Load() As String
        Get
            If m_strProperty(349) Is Nothing Then
                Return Replace("W = Tooth Safe Load, LBS", "_", " ")
            Else
                Return m_strProperty(349).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(349) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' Capacity here and Actual in slot 351 form a pair whose defaults differ only in the last
    ''' word. They are kept in separate slots, so each can be translated on its own.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Tooth_Thickness_PSI_Capacity() As String
        Get
            If m_strProperty(350) Is Nothing Then
                ' This default depends on the underscore replacement and is shown as "Tooth
                ' Thickness PSI Capacity".
                Return Replace("Tooth_Thickness_PSI_Capacity", "_", " ")
            Else
                Return m_strProperty(350).ToString
            End If
        End Get
        Set(value As String)
            ' A translation loaded as "Tooth Thickness PSI Capacity:" is stored, and later shown,
            ' as "Tooth Thickness PSI Capacity", since the colon filter runs once, on assignment.
            m_strProperty(350) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Tooth_Thickness_PSI_Actual() As String
        Get
            If m_strProperty(351) Is Nothing Then
                ' This default depends on the underscore replacement and is shown as "Tooth
                ' Thickness PSI Actual".
                Return Replace("Tooth_Thickness_PSI_Actual", "_", " ")
            Else
                Return m_strProperty(351).ToString
            End If
        End Get
        Set(value As String)
            ' Colons are removed wherever they occur, and only the colon itself goes. For example,
            ' "PSI: actual" is stored as "PSI actual", with the space that followed the colon
            ' still in place.
            m_strProperty(351) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' Unlike the symbol-equals-description captions around it, this default has neither a symbol
    ''' nor a unit. The getter handles both kinds of caption in exactly the same way.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Show_Parabola() As String
        Get
            If m_strProperty(352) Is Nothing Then
                ' This default depends on the underscore replacement and is shown as "Show
                ' Parabola".
                Return Replace("Show_Parabola", "_", " ")
            Else
                Return m_strProperty(352).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(352) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Type_of_Loading() As String
        Get
            ' Neither accessor ever changes letter case, so the lower-case "of" produced from this
            ' default stays lower-case in the grid.
            If m_strProperty(353) Is Nothing Then
                ' This default depends on the underscore replacement and is shown as "Type of
                ' Loading".
                Return Replace("Type_of_Loading", "_", " ")
            Else
                Return m_strProperty(353).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(353) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The mixed-case symbol "anL" is returned exactly as written. Nothing in the getter normalises
    ''' the case of symbols.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property anL_Load_Pressure_Angle() As String
        Get
            If m_strProperty(354) Is Nothing Then
                Return Replace("anL = Load Pressure Angle", "_", " ")
            Else
                Return m_strProperty(354).ToString
            End If
        End Get
        Set(value As String)
            ' Apart from colon removal, the setter applies no length or content check. Any text,
            ' however long, is stored and later shown as this caption.
            m_strProperty(354) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property hF_Height_of_Lewis_Parabola() As String
        Get
            ' The default is a literal in the getter rather than a stored value, so reading the
            ' property never writes it into slot 355 and the slot stays Nothing until something is
            ' assigned.
            If m_strProperty(355) Is Nothing Then
                Return Replace("hF = Height of Lewis Parabola", "_", " ")
            Else
                Return m_strProperty(355).ToString
            End If
        End Get
        Set(value As String)
            ' The setter only stores the text. It raises no event, so anything already showing the
            ' old caption has to read the property again to pick up the new one.
            m_strProperty(355) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property sF_Tooth_Thickness_at_Critical_Section() As String
        Get
            If m_strProperty(356) Is Nothing Then
                Return Replace("sF = Tooth Thickness at Critical Section", "_", " ")
            Else
                Return m_strProperty(356).ToString
            End If
        End Get
        Set(value As String)
            ' Assigning the same text twice leaves the slot as it was after the first assignment,
            ' since each assignment simply overwrites slot 356.
            m_strProperty(356) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Ch_Helical_Factor() As String
        Get
            If m_strProperty(357) Is Nothing Then
                ' This caption has its own slot, 357, separate from the hardness ratio caption in
                ' slot 379, whose default starts with the same two letters in a different case.
                ' Each keeps its own translation.
                Return Replace("Ch = Helical Factor", "_", " ")
            Else
                ' The Else branch is taken for any value that is not Nothing. Once slot 357 is
                ' assigned, the default "Ch = Helical Factor" is no longer reachable until the
                ' slot is set back to Nothing.
                Return m_strProperty(357).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(357) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The symbol is written out as "Kpsi" in Latin letters rather than as a Greek character, and
    ''' the getter returns it exactly that way.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Kpsi_Helix_Angle_Factor() As String
        Get
            If m_strProperty(358) Is Nothing Then
                Return Replace("Kpsi = Helix Angle Factor", "_", " ")
            Else
                Return m_strProperty(358).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(358) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property oF_Minimum_Radius_of_Curvature() As String
        Get
            If m_strProperty(359) Is Nothing Then
                Return Replace("oF = Minimum Radius of Curvature", "_", " ")
            Else
                Return m_strProperty(359).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(359) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property mN_Load_Sharing_Factor() As String
        Get
            If m_strProperty(360) Is Nothing Then
                Return Replace("mN = Load Sharing Factor", "_", " ")
            Else
                Return m_strProperty(360).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(360) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property CV_Helic_Overlap_Factor() As String
        Get
            If m_strProperty(361) Is Nothing Then
                Return Replace("CV = Helic Overlap Factor", "_", " ")
            Else
                Return m_strProperty(361).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(361) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property mF_Axial_Contact_Ratio() As String
        Get
            If m_strProperty(362) Is Nothing Then
                Return Replace("mF = Axial Contact Ratio", "_", " ")
            Else
                Return m_strProperty(362).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(362) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property kF_Stress_Correction_Factor() As String
        Get
            If m_strProperty(363) Is Nothing Then
                Return Replace("kF = Stress Correction Factor", "_", " ")
            Else
                Return m_strProperty(363).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(363) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Y_Tooth_Form_Factor() As String
        Get
            If m_strProperty(364) Is Nothing Then
                ' The "(calculated)" suffix is part of the default text and stays in the caption.
                ' A translation assigned to this slot replaces the whole string, suffix included.
                Return Replace("Y = Tooth Form Factor (calculated)", "_", " ")
            Else
                Return m_strProperty(364).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(364) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' J here, in slot 365, and I, in slot 386, share the words "Geometry Factor for" but are
    ''' separate captions with separate translations.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property J_Geometry_Factor_for_Bending_Strength() As String
        Get
            If m_strProperty(365) Is Nothing Then
                Return Replace("J = Geometry Factor for Bending Strength", "_", " ")
            Else
                Return m_strProperty(365).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(365) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Use_minimum_tooth_thickness() As String
        Get
            If m_strProperty(366) Is Nothing Then
                ' This default depends on the underscore replacement and is shown as "Use minimum
                ' tooth thickness".
                Return Replace("Use_minimum_tooth_thickness", "_", " ")
            Else
                Return m_strProperty(366).ToString
            End If
        End Get
        Set(value As String)
            ' Stored text is never trimmed. Leading or trailing spaces in a translation, or a
            ' space left next to a removed colon, appear in the grid exactly as they were
            ' assigned.
            m_strProperty(366) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Use_Alternalive_Sizing_Method() As String
        Get
            If m_strProperty(367) Is Nothing Then
                ' This default depends on the underscore replacement; each underscore becomes a
                ' space and the spelling is otherwise kept as written.
                Return Replace("Use_Alternalive_Sizing_Method", "_", " ")
            Else
                Return m_strProperty(367).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(367) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Use_cutter_tip_as_minimum_radius() As String
        Get
            If m_strProperty(368) Is Nothing Then
                ' This default is already written with spaces, so the replacement leaves it as it
                ' is, even though the property name uses underscores.
                Return Replace("Use cutter tip as minimum radius", "_", " ")
            Else
                Return m_strProperty(368).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(368) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property u_Poisson_Ratio() As String
        Get
            If m_strProperty(369) Is Nothing Then
                ' The apostrophe is kept. Neither the default's underscore replacement nor the
                ' setter's colon filter touches it.
                Return Replace("u = Poisson's Ratio", "_", " ")
            Else
                Return m_strProperty(369).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(369) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property E_Modulus_of_Elasticity() As String
        Get
            If m_strProperty(370) Is Nothing Then
                ' This default carries no unit, unlike the stress and load captions. A translation
                ' may still add one, since the setter keeps everything except colons.
                Return Replace("E = Modulus of Elasticity", "_", " ")
            Else
                Return m_strProperty(370).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(370) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Cp_Elastic_Coefficient() As String
        Get
            If m_strProperty(371) Is Nothing Then
                Return Replace("Cp = Elastic Coefficient", "_", " ")
            Else
                Return m_strProperty(371).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(371) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' This default uses the unit "LB", while other load captions in this part use "LBS". Each
    ''' caption's unit is only text inside its own default string.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Wt_Transmitted_Tangential_Load() As String
        Get
            If m_strProperty(372) Is Nothing Then
                Return Replace("Wt = Transmitted Tangential Load, LB", "_", " ")
            Else
                Return m_strProperty(372).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(372) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' Slots 373 through 378 hold a run of factor captions (Ko, Kv, Ks, Km, Cf, ZN). Each uses the
    ''' same symbol-equals-name layout with no unit, and each is read and written only through its
    ''' own property.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Ko_Overload_Factor() As String
        Get
            If m_strProperty(373) Is Nothing Then
                Return Replace("Ko = Overload Factor", "_", " ")
            Else
                Return m_strProperty(373).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(373) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Kv_Dynamic_Factor() As String
        Get
            If m_strProperty(374) Is Nothing Then
                Return Replace("Kv = Dynamic Factor", "_", " ")
            Else
                Return m_strProperty(374).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(374) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Ks_Size_Factor() As String
        Get
            If m_strProperty(375) Is Nothing Then
                Return Replace("Ks = Size Factor", "_", " ")
            Else
                Return m_strProperty(375).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(375) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Km_Load_Distribution_Factor() As String
        Get
            If m_strProperty(376) Is Nothing Then
                Return Replace("Km = Load Distribution Factor", "_", " ")
            Else
                Return m_strProperty(376).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(376) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Cf_Surface_Condition_Factor() As String
        Get
            If m_strProperty(377) Is Nothing Then
                Return Replace("Cf = Surface Condition Factor", "_", " ")
            Else
                Return m_strProperty(377).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(377) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property ZN_Stress_Cycle_Factor() As String
        Get
            If m_strProperty(378) Is Nothing Then
                Return Replace("ZN = Stress Cycle Factor", "_", " ")
            Else
                Return m_strProperty(378).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(378) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' Visual Basic identifiers ignore case, so this property can coexist with Ch_Helical_Factor
    ''' only because the rest of the two names differ. A property whose name differed from that one
    ''' only in letter case would clash at compile time.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property CH_Hardness_Ratio_Factor() As String
        Get
            If m_strProperty(379) Is Nothing Then
                Return Replace("CH = Hardness Ratio Factor", "_", " ")
            Else
                Return m_strProperty(379).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(379) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property SH_Safety_Factor() As String
        Get
            If m_strProperty(380) Is Nothing Then
                Return Replace("SH = Safety Factor", "_", " ")
            Else
                Return m_strProperty(380).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(380) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property KT_Temperature_Factor() As String
        Get
            If m_strProperty(381) Is Nothing Then
                Return Replace("KT = Temperature Factor", "_", " ")
            Else
                Return m_strProperty(381).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(381) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property KR_Reliability_Factor() As String
        Get
            If m_strProperty(382) Is Nothing Then
                Return Replace("KR = Reliability Factor", "_", " ")
            Else
                Return m_strProperty(382).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(382) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' This default ends in the unit "PSI" with no comma before it, while the load captions put a
    ''' comma before "LBS". The getter returns either form verbatim.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property K_Contact_Load_Factor_PSI() As String
        Get
            If m_strProperty(383) Is Nothing Then
                Return Replace("K = Contact Load Factor PSI", "_", " ")
            Else
                Return m_strProperty(383).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(383) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property CG_Gear_Ratio_Factor() As String
        Get
            If m_strProperty(384) Is Nothing Then
                Return Replace("CG = Gear Ratio Factor", "_", " ")
            Else
                Return m_strProperty(384).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(384) = Replace(value, ":", "")
        End Set
    End Property


    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Lmin_Face_Width_of_Narrowest_Member() As String
        Get
            If m_strProperty(385) Is Nothing Then
                Return Replace("Lmin = Face Width of Narrowest Member", "_", " ")
            Else
                Return m_strProperty(385).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(385) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property I_Geometry_Factor_for_Pitting_Resistance() As String
        Get
            If m_strProperty(386) Is Nothing Then
                Return Replace("I = Geometry Factor for Pitting Resistance", "_", " ")
            Else
                Return m_strProperty(386).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(386) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property Kac_Allowable_Contact_Load_Factor_PSI() As String
        Get
            If m_strProperty(387) Is Nothing Then
                ' Kac here and K in slot 383 pair an allowable value with an actual one. Both
                ' defaults end in "PSI", and each is translated only through its own property.
                Return Replace("Kac = Allowable Contact Load Factor PSI", "_", " ")
            Else
                Return m_strProperty(387).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(387) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' sc in slot 388 and sac in slot 389 are the actual and allowable forms of one contact stress
    ''' caption. They sit in adjacent slots, and each must be assigned through its own property.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property sc_Contact_Stress_PSI_Actual() As String
        Get
            If m_strProperty(388) Is Nothing Then
                Return Replace("sc = Contact Stress PSI Actual", "_", " ")
            Else
                Return m_strProperty(388).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(388) = Replace(value, ":", "")
        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property sac_Contact_Stress_PSI_Allowable() As String
        Get
            If m_strProperty(389) Is Nothing Then
                Return Replace("sac = Contact Stress PSI Allowable", "_", " ")
            Else
                Return m_strProperty(389).ToString
            End If
        End Get
        Set(value As String)
            m_strProperty(389) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The property name drops the slash and space that the default caption keeps, because a slash
    ''' cannot appear in a Visual Basic identifier. The caption text itself has no such limit.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <GearTrax.OrderedPropertyGrid.PropertyOrderAttribute(100)>
    <System.ComponentModel.Description("")>
    Public Property GoNotGoGage() As String
        Get
            If m_strProperty(390) Is Nothing Then
                ' The slash stays in both the default and any assigned text, because the setter
                ' filters only colons.
                Return Replace("Go/NotGo Gage", "_", " ")
            Else
                ' This is the last caption in this part. Its getter and setter both use slot 390,
                ' which ends the one-slot-per-property run that starts at 344.
                Return m_strProperty(390).ToString
            End If
        End Get
        Set(value As String)
            ' Slot 390 is the highest index used in this part, which is why the array must reach
            ' at least 391 entries.
            m_strProperty(390) = Replace(value, ":", "")
        End Set
    End Property

End Class
