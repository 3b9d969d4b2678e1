Imports System.ComponentModel


Partial Public Class LanguageGTX

    '---------------------------------------------------------------------------------
    'Manufacturing Methods
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Cut_Method As String
        Get
            ' Only Nothing counts as "no translation". A stored caption made of spaces, or one
            ' that ended up empty after its colons were removed, is returned as it is and does not
            ' fall back.
            If m_strProperty(247) Is Nothing Then
                ' The fallback is built from a literal copy of the property name, not from
                ' reflection. Renaming the property without editing this string keeps the old
                ' caption. Example: "Cut_Method" becomes "Cut Method".
                Return Replace("Cut_Method", "_", " ")
            Else
                ' The stored text is returned as entered apart from the removed colons. No
                ' trimming or case change happens here.
                Return m_strProperty(247)
            End If
        End Get
        Set(ByVal value As String)
            ' Colons are stripped on the way in, so "Cut Method:" is stored as "Cut Method". An
            ' empty string passed to Replace comes back as Nothing, so clearing a caption puts the
            ' slot back to Nothing and the getter falls back to the default again.
            m_strProperty(247) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Cut_Adjustment repeats the Cut_Method pattern on slot 248, the next index. The 49 captions
    ''' in this file use slots 247 to 295 with no gaps and no index shared, so a new caption needs
    ''' an unused index written identically in its getter and its setter.
    ''' </summary>
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Cut_Adjustment As String
        Get
            ' The Is Nothing test is only a reference check, so an existing stored string of any
            ' content passes straight to the Else branch. Indexing m_strProperty does need the
            ' array to exist, since reading an element of a Nothing array throws a
            ' NullReferenceException before this test runs.
            If m_strProperty(248) Is Nothing Then
                ' Replace changes every underscore, not only the first, so "Cut_Adjustment" gives
                ' "Cut Adjustment". The result is rebuilt on each read while the slot is empty and
                ' is never written back, so the slot stays Nothing after any number of reads.
                Return Replace("Cut_Adjustment", "_", " ")
            Else
                ' The getter never writes, so repeated reads of a translated caption return the
                ' same stored string and leave slot 248 unchanged.
                Return m_strProperty(248)
            End If
        End Get
        Set(ByVal value As String)
            ' Every colon is removed wherever it sits, not just a trailing one: "Cut: Adj:" is
            ' stored as "Cut Adj", with the space after the first colon kept. No other character
            ' is touched.
            m_strProperty(248) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Every caption here carries the same three attributes: Category "Language", which groups them
    ''' under one heading in a PropertyGrid, the order value 100, and an empty Description. Neither
    ''' the order value nor the description tells one caption from another.
    ''' </summary>
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property WHEEL As String
        Get
            ' The name has no underscore, so the fallback is "WHEEL" exactly, upper case kept.
            ' WORM, INTERNAL, EXTERNAL, Length, Chart and Basic behave the same way.
            If m_strProperty(249) Is Nothing Then
                Return Replace("WHEEL", "_", " ")
            Else
                ' A stored caption replaces the fallback completely. Nothing is added to it or
                ' merged with the default text.
                Return m_strProperty(249)
            End If
        End Get
        Set(ByVal value As String)
            ' The setter does not check length or content. A caption with underscores, leading
            ' spaces or line breaks is kept as given, minus its colons.
            m_strProperty(249) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property WORM As String
        Get
            If m_strProperty(250) Is Nothing Then
                Return Replace("WORM", "_", " ")
            Else
                Return m_strProperty(250)
            End If
        End Get
        Set(ByVal value As String)
            ' Assigning the text "WORM" explicitly stores it in slot 250. The getter shows the
            ' same words as before, but the slot is no longer Nothing, so a later edit to the
            ' fallback literal would not reach this caption until the slot is cleared again with
            ' an empty string or Nothing.
            m_strProperty(250) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Bushing_Side_Wheel As String
        Get
            If m_strProperty(251) Is Nothing Then
                ' Each of the two underscores becomes one space in place, giving "Bushing Side
                ' Wheel". The word order and casing of the literal are kept.
                Return Replace("Bushing_Side_Wheel", "_", " ")
            Else
                Return m_strProperty(251)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(251) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Taper_Bushing_Wheel As String
        Get
            If m_strProperty(252) Is Nothing Then
                ' Gives "Taper Bushing Wheel". Slot 252 sits next to Bushing_Side_Wheel's slot
                ' 251, but the two captions share nothing beyond the array.
                Return Replace("Taper_Bushing_Wheel", "_", " ")
            Else
                Return m_strProperty(252)
            End If
        End Get
        Set(ByVal value As String)
            ' The setter writes slot 252, the same index the getter reads. Whatever is assigned
            ' here, after its colons are removed, is what the getter returns from then on.
            m_strProperty(252) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Single_Enveloping_Worm As String
        Get
            If m_strProperty(253) Is Nothing Then
                ' All three underscores are replaced, so the fallback is "Single Enveloping Worm".
                Return Replace("Single_Enveloping_Worm", "_", " ")
            Else
                Return m_strProperty(253)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(253) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Measurement_Over_3_Pins As String
        Get
            ' Digits in the name pass through unchanged: "Measurement_Over_3_Pins" falls back to
            ' "Measurement Over 3 Pins".
            If m_strProperty(254) Is Nothing Then
                Return Replace("Measurement_Over_3_Pins", "_", " ")
            Else
                Return m_strProperty(254)
            End If
        End Get
        Set(ByVal value As String)
            ' Input such as "Over 3 Pins:" is stored as "Over 3 Pins". Only the colon goes, and
            ' the digit and spaces stay.
            m_strProperty(254) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Over_3_Pins As String
        Get
            ' This caption uses slot 255 and is separate from Measurement_Over_3_Pins in slot 254.
            ' Translating one does not change the other.
            If m_strProperty(255) Is Nothing Then
                Return Replace("Over_3_Pins", "_", " ")
            Else
                Return m_strProperty(255)
            End If
        End Get
        Set(ByVal value As String)
            ' A value assigned here is stored only in slot 255. Reading Measurement_Over_3_Pins
            ' afterwards still returns its own text or its own fallback.
            m_strProperty(255) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Spline_Standard As String
        Get
            ' Slot 256 follows the same Nothing test. Passing Nothing to the setter also ends as
            ' Nothing after Replace, so assigning Nothing resets the caption to its fallback just
            ' as an empty string does.
            If m_strProperty(256) Is Nothing Then
                ' Gives "Spline Standard".
                Return Replace("Spline_Standard", "_", " ")
            Else
                Return m_strProperty(256)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(256) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Root_and_Fit As String
        Get
            ' Lower-case words in the name stay lower case in the fallback: "Root and Fit".
            If m_strProperty(257) Is Nothing Then
                Return Replace("Root_and_Fit", "_", " ")
            Else
                Return m_strProperty(257)
            End If
        End Get
        Set(ByVal value As String)
            ' "Root and Fit:" is stored as "Root and Fit". This slot, 257, is independent of
            ' Fit_Class in slot 268.
            m_strProperty(257) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Manufacturing_Method_DIN_only As String
        Get
            ' The fallback keeps the name's casing: "Manufacturing Method DIN only".
            If m_strProperty(258) Is Nothing Then
                Return Replace("Manufacturing_Method_DIN_only", "_", " ")
            Else
                Return m_strProperty(258)
            End If
        End Get
        Set(ByVal value As String)
            ' A translation for slot 258 can be of any length. It does not have to keep the "DIN
            ' only" wording of the fallback, because the setter stores the text as given apart
            ' from colons.
            m_strProperty(258) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Diametral_Pitch_Stub As String
        Get
            If m_strProperty(259) Is Nothing Then
                ' Gives "Diametral Pitch Stub", word for word from the literal.
                Return Replace("Diametral_Pitch_Stub", "_", " ")
            Else
                Return m_strProperty(259)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(259) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Diameter_Nominal_SAE As String
        Get
            If m_strProperty(260) Is Nothing Then
                ' The upper-case letters of the literal survive, giving "Diameter Nominal SAE".
                Return Replace("Diameter_Nominal_SAE", "_", " ")
            Else
                Return m_strProperty(260)
            End If
        End Get
        Set(ByVal value As String)
            ' The setter only removes colons. Underscores typed in by the user are stored as they
            ' are and are not turned into spaces.
            m_strProperty(260) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Internal_Designation As String
        Get
            ' Internal_Designation (slot 261) and External_Designation (slot 262) are neighbours
            ' but keep separate state. Setting one never changes what the other returns.
            If m_strProperty(261) Is Nothing Then
                Return Replace("Internal_Designation", "_", " ")
            Else
                Return m_strProperty(261)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(261) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property External_Designation As String
        Get
            If m_strProperty(262) Is Nothing Then
                Return Replace("External_Designation", "_", " ")
            Else
                Return m_strProperty(262)
            End If
        End Get
        Set(ByVal value As String)
            ' The setter for slot 262 writes only that index. Clearing it with an empty string
            ' brings back "External Designation" and leaves slot 261 as it was.
            m_strProperty(262) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Length As String
        Get
            ' This Length is a caption string, not a count or a measurement. Code that reads it
            ' gets text, either the stored translation or the word "Length".
            If m_strProperty(263) Is Nothing Then
                Return Replace("Length", "_", " ")
            Else
                Return m_strProperty(263)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(263) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Diameter_Ref_DIN As String
        Get
            If m_strProperty(264) Is Nothing Then
                ' Gives "Diameter Ref DIN". The short forms in the literal are copied as they
                ' stand.
                Return Replace("Diameter_Ref_DIN", "_", " ")
            Else
                Return m_strProperty(264)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(264) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Diameter_TIF As String
        Get
            If m_strProperty(265) Is Nothing Then
                ' Gives "Diameter TIF". Like every fallback here, it comes from the literal only,
                ' so a stored caption for slot 265 is needed to show anything else.
                Return Replace("Diameter_TIF", "_", " ")
            Else
                Return m_strProperty(265)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(265) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Space_Width As String
        Get
            If m_strProperty(266) Is Nothing Then
                ' Space_Width uses slot 266. It is separate from Gage_Space_Width (276) and from
                ' the two space-width and tooth-thickness captions (279 and 285), so each of them
                ' needs its own translation.
                Return Replace("Space_Width", "_", " ")
            Else
                Return m_strProperty(266)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(266) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Tolerance_Class As String
        Get
            If m_strProperty(267) Is Nothing Then
                ' Gives "Tolerance Class". Slot 267 has no link to Fit_Class in slot 268.
                Return Replace("Tolerance_Class", "_", " ")
            Else
                Return m_strProperty(267)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(267) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Fit_Class As String
        Get
            If m_strProperty(268) Is Nothing Then
                ' Gives "Fit Class". Setting Root_and_Fit does not affect this caption.
                Return Replace("Fit_Class", "_", " ")
            Else
                Return m_strProperty(268)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(268) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property INTERNAL As String
        Get
            ' INTERNAL in slot 269 is a different caption from Internal_Designation (261) and
            ' Internal_Spline_Settings (274), and the three are translated one by one.
            If m_strProperty(269) Is Nothing Then
                Return Replace("INTERNAL", "_", " ")
            Else
                Return m_strProperty(269)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(269) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property EXTERNAL As String
        Get
            ' EXTERNAL in slot 270 is likewise independent of External_Designation (262) and
            ' External_Spline_Settings (273).
            If m_strProperty(270) Is Nothing Then
                Return Replace("EXTERNAL", "_", " ")
            Else
                Return m_strProperty(270)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(270) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Coefficient_Dedendum As String
        Get
            If m_strProperty(271) Is Nothing Then
                ' Gives "Coefficient Dedendum", keeping the word order of the literal.
                Return Replace("Coefficient_Dedendum", "_", " ")
            Else
                Return m_strProperty(271)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(271) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Chart As String
        Get
            If m_strProperty(272) Is Nothing Then
                ' With no stored text, "Chart" is returned as it is, because Replace finds no
                ' underscore to change.
                Return Replace("Chart", "_", " ")
            Else
                Return m_strProperty(272)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(272) = Replace(value, ":", "")
        End Set
    End Property
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property External_Spline_Settings As String
        Get
            If m_strProperty(273) Is Nothing Then
                ' The fallback text here is "External Spline CAD Settings", not the property name
                ' with spaces, so the default caption carries "CAD" while the property name does
                ' not. Renaming the property leaves this text as it is. Change the string literal
                ' to change the caption.
                Return Replace("External_Spline_CAD_Settings", "_", " ")
            Else
                Return m_strProperty(273)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(273) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Internal_Spline_Settings As String
        Get
            If m_strProperty(274) Is Nothing Then
                ' Like the external counterpart, the fallback adds "CAD" and reads "Internal
                ' Spline CAD Settings". The getter and the setter must both keep using slot 274.
                Return Replace("Internal_Spline_CAD_Settings", "_", " ")
            Else
                Return m_strProperty(274)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(274) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Type_of_Gage As String
        Get
            If m_strProperty(275) Is Nothing Then
                ' Gives "Type of Gage". The lower-case "of" in the literal stays lower case.
                Return Replace("Type_of_Gage", "_", " ")
            Else
                Return m_strProperty(275)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(275) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Gage_Space_Width As String
        Get
            If m_strProperty(276) Is Nothing Then
                ' Gives "Gage Space Width". This caption is stored in slot 276, apart from
                ' Space_Width in slot 266.
                Return Replace("Gage_Space_Width", "_", " ")
            Else
                Return m_strProperty(276)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(276) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Measurement_Between_Pins As String
        Get
            If m_strProperty(277) Is Nothing Then
                ' Gives "Measurement Between Pins". Slot 277 is separate from the over-pins
                ' captions in slots 254, 255 and 291.
                Return Replace("Measurement_Between_Pins", "_", " ")
            Else
                Return m_strProperty(277)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(277) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Number_of_teeth_in_Sector As String
        Get
            ' The fallback reads "Number of teeth in Sector", with the mixed casing of the name.
            If m_strProperty(278) Is Nothing Then
                Return Replace("Number_of_teeth_in_Sector", "_", " ")
            Else
                Return m_strProperty(278)
            End If
        End Get
        Set(ByVal value As String)
            ' "Number of teeth in Sector:" is stored as "Number of teeth in Sector". The casing is
            ' whatever the caller passes.
            m_strProperty(278) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The fallback reads "Space Width Tooth Thickness Fit". Slot 285 holds the separate "Space
    ''' Width and Tooth Thickness" caption.
    ''' </summary>
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Space_Width_Tooth_Thickness_Fit As String
        Get
            If m_strProperty(279) Is Nothing Then
                Return Replace("Space_Width_Tooth_Thickness_Fit", "_", " ")
            Else
                Return m_strProperty(279)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(279) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Spline_Diameters As String
        Get
            If m_strProperty(280) Is Nothing Then
                ' Gives "Spline Diameters". Slot 280 is a heading caption that is independent of
                ' the four diameter limits in slots 281 to 284.
                Return Replace("Spline_Diameters", "_", " ")
            Else
                Return m_strProperty(280)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(280) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The four major and minor diameter limits sit in consecutive slots 281 to 284. Each property
    ''' reads and writes only its own slot.
    ''' </summary>
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Major_Maximum As String
        Get
            If m_strProperty(281) Is Nothing Then
                Return Replace("Major_Maximum", "_", " ")
            Else
                Return m_strProperty(281)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(281) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Major_Minimum As String
        Get
            If m_strProperty(282) Is Nothing Then
                ' Gives "Major Minimum". Like its three neighbours, it returns its own fallback
                ' until its own slot, 282, is set.
                Return Replace("Major_Minimum", "_", " ")
            Else
                Return m_strProperty(282)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(282) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Minor_Maximum As String
        Get
            If m_strProperty(283) Is Nothing Then
                ' Gives "Minor Maximum" while slot 283 is Nothing.
                Return Replace("Minor_Maximum", "_", " ")
            Else
                Return m_strProperty(283)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(283) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Minor_Minimum As String
        Get
            If m_strProperty(284) Is Nothing Then
                Return Replace("Minor_Minimum", "_", " ")
            Else
                Return m_strProperty(284)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(284) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Space_Width_and_Tooth_Thickness As String
        Get
            If m_strProperty(285) Is Nothing Then
                ' Gives "Space Width and Tooth Thickness", a different text and a different slot
                ' from the "Space Width Tooth Thickness Fit" caption in slot 279.
                Return Replace("Space_Width_and_Tooth_Thickness", "_", " ")
            Else
                Return m_strProperty(285)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(285) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Basic As String
        Get
            ' Basic uses slot 286. An empty or Nothing assignment brings back the one-word
            ' fallback "Basic".
            If m_strProperty(286) Is Nothing Then
                Return Replace("Basic", "_", " ")
            Else
                Return m_strProperty(286)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(286) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The actual and effective limits use slots 287 to 290, one per property. Their getter and
    ''' setter must name the same slot.
    ''' </summary>
    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Actual_Maximum As String
        Get
            If m_strProperty(287) Is Nothing Then
                Return Replace("Actual_Maximum", "_", " ")
            Else
                Return m_strProperty(287)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(287) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Actual_Minimum As String
        Get
            If m_strProperty(288) Is Nothing Then
                Return Replace("Actual_Minimum", "_", " ")
            Else
                Return m_strProperty(288)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(288) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Effective_Maximum As String
        Get
            ' Gives "Effective Maximum". The Effective pair in slots 289 and 290 is independent of
            ' the Actual pair in 287 and 288.
            If m_strProperty(289) Is Nothing Then
                Return Replace("Effective_Maximum", "_", " ")
            Else
                Return m_strProperty(289)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(289) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Effective_Minimum As String
        Get
            If m_strProperty(290) Is Nothing Then
                Return Replace("Effective_Minimum", "_", " ")
            Else
                Return m_strProperty(290)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(290) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Measurement_Over_Pins As String
        Get
            ' This caption uses slot 291, separate from the three-pin captions in slots 254 and
            ' 255.
            If m_strProperty(291) Is Nothing Then
                Return Replace("Measurement_Over_Pins", "_", " ")
            Else
                Return m_strProperty(291)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(291) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Measurement_Maximum As String
        Get
            If m_strProperty(292) Is Nothing Then
                ' Gives "Measurement Maximum". Slot 292 is not tied to Major_Maximum,
                ' Minor_Maximum, Actual_Maximum or Effective_Maximum.
                Return Replace("Measurement_Maximum", "_", " ")
            Else
                Return m_strProperty(292)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(292) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Spaces_to_Gage_Over As String
        Get
            If m_strProperty(293) Is Nothing Then
                ' Gives "Spaces to Gage Over". The lower-case "to" is kept.
                Return Replace("Spaces_to_Gage_Over", "_", " ")
            Else
                Return m_strProperty(293)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(293) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Type_of_Tangency As String
        Get
            If m_strProperty(294) Is Nothing Then
                ' Gives "Type of Tangency" while slot 294 is Nothing.
                Return Replace("Type_of_Tangency", "_", " ")
            Else
                Return m_strProperty(294)
            End If
        End Get
        Set(ByVal value As String)
            m_strProperty(294) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("")>
    Public Property Number_of_Lobes As String
        Get
            ' Slot 295 is the highest index used here, which sets the minimum array length of 296.
            If m_strProperty(295) Is Nothing Then
                ' Gives "Number of Lobes". This is the last caption slot used in this file.
                Return Replace("Number_of_Lobes", "_", " ")
            Else
                Return m_strProperty(295)
            End If
        End Get
        Set(ByVal value As String)
            ' Setting this caption writes index 295. Like every setter here, it overwrites any
            ' earlier text in that slot without keeping the old value.
            m_strProperty(295) = Replace(value, ":", "")
        End Set
    End Property


End Class
