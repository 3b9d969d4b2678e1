Partial Class LanguageGTX
    Inherits Object

#Region "Declarations"

#End Region





#Region "Properties"

    ''' <summary>
    ''' Every label here has the same grid category and the same order value, so the order value
    ''' does not separate them from one another. The description is empty, so the grid shows no help
    ''' text for these entries.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Root_Angle() As String
        Get
            ' Only Nothing counts as having no translation. An empty or blank string already in
            ' the slot is returned as it is and does not fall back to the default.
            If m_strProperty(198) Is Nothing Then
                ' The default is built from a string literal on every read, not from the property
                ' name, and it is never stored. Underscores become spaces and letter case is kept,
                ' so "Root_Angle" shows as "Root Angle".
                Return Replace("Root_Angle", "_", " ")
            Else
                ' A stored translation comes back exactly as it was set, except that its colons
                ' have been removed.
                Return m_strProperty(198)
            End If
        End Get
        Set(ByVal strValue As String)


            ' Every colon is removed, not just a trailing one. "Root Angle:" is stored as "Root
            ' Angle", and "Angle: A:B" is stored as "Angle AB". The Visual Basic Replace function
            ' returns Nothing for an empty or Nothing input, so setting either one clears the slot
            ' and the getter falls back to the default text.
            m_strProperty(198) = Replace(strValue, ":", "")

        End Set
    End Property



    ''' <summary>
    ''' Web_Thickness reads and writes slot 199 only, the index right after Root_Angle's 198. Each
    ''' property here owns one index in the run 198 to 246 and no two share one, so a label set for
    ''' one field never shows up under another.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Web_Thickness() As String
        Get
            If m_strProperty(199) Is Nothing Then
                ' With slot 199 empty, the literal "Web_Thickness" has one underscore, so the
                ' label comes back as "Web Thickness". Every other character, including letter
                ' case and digits, passes through untouched.
                Return Replace("Web_Thickness", "_", " ")
            Else
                Return m_strProperty(199)
            End If
        End Get
        Set(ByVal strValue As String)


            ' Only colons are taken out. Underscores, spaces and case in the new value stay, so
            ' setting "Web_Thickness" stores it with its underscore and later reads return
            ' "Web_Thickness", unlike the default, which swaps underscores for spaces.
            m_strProperty(199) = Replace(strValue, ":", "")

        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Mounting_Distance() As String
        Get
            ' Mounting_Distance tests slot 200 before anything else, so the default branch runs on
            ' each read until a setter call puts a string other than Nothing into that slot.
            If m_strProperty(200) Is Nothing Then
                Return Replace("Mounting_Distance", "_", " ")
            Else
                Return m_strProperty(200)
            End If
        End Get
        Set(ByVal strValue As String)


            ' Spaces around a colon survive. Setting "Mounting Distance : " stores "Mounting
            ' Distance  " with two trailing spaces, because only the colon is removed and nothing
            ' trims what is left.
            m_strProperty(200) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Crown_to_Back uses slot 201 and Face_to_Back uses slot 202. They sit next to each other but
    ''' stay apart, so translating one leaves the other on its own default.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Crown_to_Back() As String
        Get
            If m_strProperty(201) Is Nothing Then
                ' The lower-case "to" in the literal is kept, giving "Crown to Back". The getter
                ' does no title-casing, so the default is exactly the literal with spaces for
                ' underscores.
                Return Replace("Crown_to_Back", "_", " ")
            Else
                Return m_strProperty(201)
            End If
        End Get
        Set(ByVal strValue As String)


            ' A value made only of colons, such as "::", is not empty when it reaches Replace, so
            ' it comes out as an empty string rather than Nothing. The getter then returns that
            ' empty string instead of "Crown to Back".
            m_strProperty(201) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Face_to_Back() As String
        Get
            If m_strProperty(202) Is Nothing Then
                ' With slot 202 unset, the two underscores in the literal give "Face to Back".
                Return Replace("Face_to_Back", "_", " ")
            Else
                Return m_strProperty(202)
            End If
        End Get
        Set(ByVal strValue As String)


            ' Setting the exact default text, "Face to Back", still writes slot 202, so later
            ' reads take the stored branch. The output looks the same, but the slot is no longer
            ' Nothing, and only clearing it brings back the text built from the literal.
            m_strProperty(202) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Crown_to_Apex() As String
        Get
            If m_strProperty(203) Is Nothing Then
                ' Slot 203 unset gives "Crown to Apex", with the same lower-case "to" kept as in
                ' Crown_to_Back.
                Return Replace("Crown_to_Apex", "_", " ")
            Else
                Return m_strProperty(203)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(203) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Lead_Crowning uses slot 204, well away from Lead_Wheel, Lead_Worm and Lead_Angle_Worm in
    ''' slots 236 to 238. The shared first word in the names ties none of their slots together.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Lead_Crowning() As String
        Get
            If m_strProperty(204) Is Nothing Then
                Return Replace("Lead_Crowning", "_", " ")
            Else
                Return m_strProperty(204)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(204) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Number_of_Tooth_Loft_Sketches() As String
        Get
            If m_strProperty(205) Is Nothing Then
                ' The underscores become spaces and the lower-case "of" stays as written, so the
                ' default reads "Number of Tooth Loft Sketches".
                Return Replace("Number_of_Tooth_Loft_Sketches", "_", " ")
            Else
                Return m_strProperty(205)
            End If
        End Get
        Set(ByVal strValue As String)


            ' The value is label text, not a count. Setting "Sketches: 3" stores the string
            ' "Sketches 3", and nothing here parses it or checks it as a number.
            m_strProperty(205) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Bevel_Inspection() As String
        Get
            If m_strProperty(206) Is Nothing Then
                ' Slot 206 unset gives "Bevel Inspection".
                Return Replace("Bevel_Inspection", "_", " ")
            Else
                Return m_strProperty(206)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(206) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Chordal_Addendum uses slot 207 and Chordal_Thickness uses slot 208. Each setter changes only
    ''' its own slot, so the two labels can be translated apart from each other.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Chordal_Addendum() As String
        Get
            If m_strProperty(207) Is Nothing Then
                Return Replace("Chordal_Addendum", "_", " ")
            Else
                Return m_strProperty(207)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(207) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Chordal_Thickness() As String
        Get
            If m_strProperty(208) Is Nothing Then
                Return Replace("Chordal_Thickness", "_", " ")
            Else
                Return m_strProperty(208)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(208) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Tooth_Cut_Loft_Factor_Inside() As String
        Get
            If m_strProperty(209) Is Nothing Then
                ' With slot 209 unset, each of the four underscores becomes a space, giving "Tooth
                ' Cut Loft Factor Inside". The Outside variant below differs only in its last word
                ' and its slot, 210.
                Return Replace("Tooth_Cut_Loft_Factor_Inside", "_", " ")
            Else
                Return m_strProperty(209)
            End If
        End Get
        Set(ByVal strValue As String)


            ' A colon inside the value is dropped without leaving a gap. "Factor:Inside" is stored
            ' as "FactorInside", because the colon is replaced with nothing and not with a space.
            m_strProperty(209) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Tooth_Cut_Loft_Factor_Outside() As String
        Get
            If m_strProperty(210) Is Nothing Then
                Return Replace("Tooth_Cut_Loft_Factor_Outside", "_", " ")
            Else
                Return m_strProperty(210)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(210) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Chain_Number uses slot 211, while Chain_Series and Chain_Pitch further down use slots 215
    ''' and 216. Fields sharing a word in their names are not kept in one contiguous block.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Chain_Number() As String
        Get
            If m_strProperty(211) Is Nothing Then
                Return Replace("Chain_Number", "_", " ")
            Else
                Return m_strProperty(211)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(211) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Pointed_Tooth() As String
        Get
            If m_strProperty(212) Is Nothing Then
                Return Replace("Pointed_Tooth", "_", " ")
            Else
                Return m_strProperty(212)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(212) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Double_Pitch_Single_Duty() As String
        Get
            If m_strProperty(213) Is Nothing Then
                ' Slot 213 unset gives "Double Pitch Single Duty", with all three underscores
                ' turned into spaces.
                Return Replace("Double_Pitch_Single_Duty", "_", " ")
            Else
                Return m_strProperty(213)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(213) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Number_of_Strands() As String
        Get
            If m_strProperty(214) Is Nothing Then
                ' Slot 214 unset gives "Number of Strands". As with the other "Number of" labels,
                ' the lower-case "of" is kept.
                Return Replace("Number_of_Strands", "_", " ")
            Else
                Return m_strProperty(214)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(214) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Chain_Series() As String
        Get
            If m_strProperty(215) Is Nothing Then
                Return Replace("Chain_Series", "_", " ")
            Else
                Return m_strProperty(215)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(215) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Chain_Pitch() As String
        Get
            If m_strProperty(216) Is Nothing Then
                Return Replace("Chain_Pitch", "_", " ")
            Else
                Return m_strProperty(216)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(216) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Roller_Diameter() As String
        Get
            If m_strProperty(217) Is Nothing Then
                ' Slot 217 unset gives "Roller Diameter".
                Return Replace("Roller_Diameter", "_", " ")
            Else
                Return m_strProperty(217)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(217) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Sprocket_Width() As String
        Get
            If m_strProperty(218) Is Nothing Then
                ' Slot 218 unset gives "Sprocket Width".
                Return Replace("Sprocket_Width", "_", " ")
            Else
                Return m_strProperty(218)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(218) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Chamfer_Width uses slot 219 and Chamfer_Depth uses slot 220. A colon stripped from one
    ''' setter's value has no effect on the other slot.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Chamfer_Width() As String
        Get
            If m_strProperty(219) Is Nothing Then
                Return Replace("Chamfer_Width", "_", " ")
            Else
                Return m_strProperty(219)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(219) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Chamfer_Depth() As String
        Get
            If m_strProperty(220) Is Nothing Then
                Return Replace("Chamfer_Depth", "_", " ")
            Else
                Return m_strProperty(220)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(220) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Split_Taper_Bushing() As String
        Get
            If m_strProperty(221) Is Nothing Then
                ' Slot 221 unset gives "Split Taper Bushing".
                Return Replace("Split_Taper_Bushing", "_", " ")
            Else
                Return m_strProperty(221)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(221) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Belt_Pitch and Belt_Width use slots 222 and 223, but Belt_Section uses slot 230. Code that
    ''' walks the belt labels by index has to include that gap.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Belt_Pitch() As String
        Get
            If m_strProperty(222) Is Nothing Then
                Return Replace("Belt_Pitch", "_", " ")
            Else
                Return m_strProperty(222)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(222) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Belt_Width() As String
        Get
            If m_strProperty(223) Is Nothing Then
                Return Replace("Belt_Width", "_", " ")
            Else
                Return m_strProperty(223)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(223) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' The four Flange labels occupy slots 224 to 227 in a row: Flange_Creation, Flange_Thickness,
    ''' Flange_OD and Flange_ID.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Flange_Creation() As String
        Get
            If m_strProperty(224) Is Nothing Then
                Return Replace("Flange_Creation", "_", " ")
            Else
                Return m_strProperty(224)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(224) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Flange_Thickness() As String
        Get
            If m_strProperty(225) Is Nothing Then
                Return Replace("Flange_Thickness", "_", " ")
            Else
                Return m_strProperty(225)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(225) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Flange_OD() As String
        Get
            If m_strProperty(226) Is Nothing Then
                ' Case is kept as written, so slot 226 unset gives "Flange OD" with the upper-case
                ' letters intact, and Flange_ID below gives "Flange ID".
                Return Replace("Flange_OD", "_", " ")
            Else
                Return m_strProperty(226)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(226) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Flange_ID() As String
        Get
            If m_strProperty(227) Is Nothing Then
                Return Replace("Flange_ID", "_", " ")
            Else
                Return m_strProperty(227)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(227) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Tooth_Width() As String
        Get
            If m_strProperty(228) Is Nothing Then
                ' Slot 228 unset gives "Tooth Width". Pulley_Width, in slot 229 right after it,
                ' works the same way.
                Return Replace("Tooth_Width", "_", " ")
            Else
                Return m_strProperty(228)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(228) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Pulley_Width() As String
        Get
            If m_strProperty(229) Is Nothing Then
                Return Replace("Pulley_Width", "_", " ")
            Else
                Return m_strProperty(229)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(229) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Belt_Section() As String
        Get
            If m_strProperty(230) Is Nothing Then
                Return Replace("Belt_Section", "_", " ")
            Else
                Return m_strProperty(230)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(230) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Deep_Groove() As String
        Get
            If m_strProperty(231) Is Nothing Then
                ' Slot 231 unset gives "Deep Groove". Number_of_Grooves follows in slot 232.
                Return Replace("Deep_Groove", "_", " ")
            Else
                Return m_strProperty(231)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(231) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Number_of_Grooves() As String
        Get
            If m_strProperty(232) Is Nothing Then
                Return Replace("Number_of_Grooves", "_", " ")
            Else
                Return m_strProperty(232)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(232) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Gear_System() As String
        Get
            ' Slot 233 unset gives "Gear System". Enveloping_System, in slot 235, has the same
            ' form.
            If m_strProperty(233) Is Nothing Then
                Return Replace("Gear_System", "_", " ")
            Else
                Return m_strProperty(233)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(233) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property DIN_3972_Profile() As String
        Get
            If m_strProperty(234) Is Nothing Then
                ' Digits pass through unchanged, so the default reads "DIN 3972 Profile".
                Return Replace("DIN_3972_Profile", "_", " ")
            Else
                Return m_strProperty(234)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(234) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Enveloping_System() As String
        Get
            If m_strProperty(235) Is Nothing Then
                Return Replace("Enveloping_System", "_", " ")
            Else
                Return m_strProperty(235)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(235) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Lead_Wheel uses slot 236 and Lead_Worm uses slot 237. Their defaults are "Lead Wheel" and
    ''' "Lead Worm".
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Lead_Wheel() As String
        Get
            If m_strProperty(236) Is Nothing Then
                Return Replace("Lead_Wheel", "_", " ")
            Else
                Return m_strProperty(236)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(236) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Lead_Worm() As String
        Get
            If m_strProperty(237) Is Nothing Then
                Return Replace("Lead_Worm", "_", " ")
            Else
                Return m_strProperty(237)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(237) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Lead_Angle_Worm() As String
        Get
            If m_strProperty(238) Is Nothing Then
                ' The default literal leaves out "Worm", so with no translation this field reads
                ' "Lead Angle", not "Lead Angle Worm". Renaming the property does not change this
                ' text, because the literal is separate from the name.
                Return Replace("Lead_Angle", "_", " ")
            Else
                ' Once slot 238 holds a value, reads return it unchanged. The shorter "Lead Angle"
                ' default matters only while the slot is still Nothing.
                Return m_strProperty(238)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(238) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Worm_Threads() As String
        Get
            If m_strProperty(239) Is Nothing Then
                ' Slot 239 unset gives "Worm Threads".
                Return Replace("Worm_Threads", "_", " ")
            Else
                Return m_strProperty(239)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(239) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Direction_of_Wheel() As String
        Get
            If m_strProperty(240) Is Nothing Then
                ' Slot 240 unset gives "Direction of Wheel".
                Return Replace("Direction_of_Wheel", "_", " ")
            Else
                Return m_strProperty(240)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(240) = Replace(strValue, ":", "")

        End Set
    End Property
    ''' <summary>
    ''' Pitch_Diameter_Wheel uses slot 241 and Pitch_Diameter_Worm uses slot 242. Their defaults
    ''' spell out the full name, unlike the two Outside_Diameter labels that follow.
    ''' </summary>
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Pitch_Diameter_Wheel() As String
        Get
            If m_strProperty(241) Is Nothing Then
                Return Replace("Pitch_Diameter_Wheel", "_", " ")
            Else
                Return m_strProperty(241)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(241) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Pitch_Diameter_Worm() As String
        Get
            If m_strProperty(242) Is Nothing Then
                Return Replace("Pitch_Diameter_Worm", "_", " ")
            Else
                Return m_strProperty(242)
            End If
        End Get
        Set(ByVal strValue As String)


            m_strProperty(242) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Outside_Diameter_Worm() As String
        Get
            If m_strProperty(243) Is Nothing Then
                ' The default is the short form "OD Worm", not the property name with spaces.
                Return Replace("OD_Worm", "_", " ")
            Else
                Return m_strProperty(243)
            End If
        End Get
        Set(ByVal strValue As String)


            ' Setting "Outside Diameter Worm" stores that full phrase in slot 243, so reads return
            ' it. Clearing the slot makes reads go back to the short "OD Worm".
            m_strProperty(243) = Replace(strValue, ":", "")

        End Set
    End Property
    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Outside_Diameter_Wheel() As String
        Get
            If m_strProperty(244) Is Nothing Then
                ' The default is likewise the short form "OD Wheel", not "Outside Diameter Wheel".
                Return Replace("OD_Wheel", "_", " ")
            Else
                Return m_strProperty(244)
            End If
        End Get
        Set(ByVal strValue As String)


            ' The setter writes slot 244 with colons removed. "OD Wheel:" is stored as "OD Wheel",
            ' which matches the untranslated text but now comes from the slot.
            m_strProperty(244) = Replace(strValue, ":", "")

        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Face_Width_Wheel() As String
        Get
            If m_strProperty(245) Is Nothing Then
                ' The untranslated label is "Axial Length", which does not come from the property
                ' name "Face_Width_Wheel".
                Return Replace("Axial_Length", "_", " ")
            Else
                Return m_strProperty(245)
            End If
        End Get
        Set(ByVal strValue As String)


            ' A translation set here replaces "Axial Length" on every later read until slot 245 is
            ' cleared again.
            m_strProperty(245) = Replace(strValue, ":", "")

        End Set
    End Property

    <System.ComponentModel.Category("Language")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <System.ComponentModel.Description(
        "")>
    Public Property Worm_Length() As String
        Get
            ' Slot 246 is the highest index this part reads or writes, so the array's upper bound
            ' must reach it.
            If m_strProperty(246) Is Nothing Then
                ' Slot 246 unset gives "Worm Length".
                Return Replace("Worm_Length", "_", " ")
            Else
                Return m_strProperty(246)
            End If
        End Get
        Set(ByVal strValue As String)


            ' This setter writes the last slot in the run, 246, following the same colon rule as
            ' every other label.
            m_strProperty(246) = Replace(strValue, ":", "")

        End Set
    End Property


#End Region

End Class
