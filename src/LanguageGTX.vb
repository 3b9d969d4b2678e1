Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

<Serializable()>
<TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
<DefaultProperty("Gear_Standard")>
Partial Public Class LanguageGTX

#Region "Initialisations-/ und Konstruktor-Teil"

    ''' <summary>
    ''' Nothing in this class reads this value. Every label getter returns what was last stored for
    ''' it, whichever language is chosen here.
    ''' </summary>
    Private m_myLang As Languages = Languages.ENG

    ''' <summary>
    ''' The upper bound of 500 gives 501 slots, indexed 0 to 500. Slot 0 is never used, and the
    ''' properties below use slots 1 to 49, one fixed slot each. Two properties sharing an index
    ''' would overwrite each other's text. The class is Serializable, so the array is saved by
    ''' position, and renumbering a slot makes saved text show up under a different label. A new
    ''' label should take index 50; any index above 500 throws IndexOutOfRangeException.
    ''' </summary>
    Private m_strProperty(500) As String

    ''' <summary>
    ''' Field initializers run before this body, so m_strProperty already holds its 501 slots when
    ''' the constructor starts, and no slot is allocated or filled here.
    ''' </summary>
    Public Sub New()

        ' A new instance starts in English with every slot still Nothing, so each label shows its
        ' fallback until a translation is stored.
        m_myLang = Languages.ENG
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Every property here has the same category and order value 100, so PropertyOrder alone does
    ''' not rank one label above another.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property myLang As Languages
        Get
            ' Assigning to the property name inside its own getter sets the return value, the same
            ' as Return.
            myLang = m_myLang
        End Get
        Set(value As Languages)
            ' Changing the language leaves every stored label untouched. No slot is cleared or
            ' reset here.
            m_myLang = value
        End Set
    End Property

    ''' <summary>
    ''' This property is declared without a type, so it takes and returns Object. The value is
    ''' converted to String when stored in slot 1.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Diametral_Pitch()
        Get
            ' Only Nothing triggers the fallback, and an empty string stored in the slot is
            ' returned as it is. The fallback is built from the name each time and never written
            ' back, so the slot stays Nothing. For example, "Diametral_Pitch" becomes "Diametral
            ' Pitch".
            If m_strProperty(1) Is Nothing Then
                ' The fallback comes from a literal copy of the name, not from the property
                ' itself, so renaming Diametral_Pitch without editing this literal leaves the old
                ' wording in place.
                Return Replace("Diametral_Pitch", "_", " ")
            Else
                ' Because the property has no declared type, this String comes back typed as
                ' Object, and a caller that needs text has to convert it, for example with CStr.
                Return m_strProperty(1)
            End If
        End Get
        Set(value)
            ' Unlike every other setter in this class, this one stores the value without calling
            ' Replace, so colons are kept. Assigning "Diametral Pitch:" makes the getter return
            ' "Diametral Pitch:" with the colon.
            m_strProperty(1) = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 2 holds this label. With no translation stored, the getter returns "Diametral Pitch
    ''' Normal", one word for each part of the name between underscores.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Diametral_Pitch_Normal As String
        Get
            ' Same pattern as every label below: a Nothing slot returns the property name with
            ' underscores turned into spaces, and anything else is returned unchanged.
            If m_strProperty(2) Is Nothing Then
                Return Replace("Diametral_Pitch_Normal", "_", " ")
            Else
                Return m_strProperty(2)
            End If
        End Get
        Set(value As String)
            ' Every colon is removed, wherever it appears, and surrounding spaces stay. For
            ' example, "Normal DP:" is stored as "Normal DP" and "Pitch :" as "Pitch ".
            ' Strings.Replace returns Nothing for a Nothing or empty value, so clearing the label
            ' brings the English fallback back.
            m_strProperty(2) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Module_ and Module_Normal use slots 3 and 4. Storing text in one leaves the other on its own
    ''' fallback, because each label reads only its own slot.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Module_ As String
        Get
            If m_strProperty(3) Is Nothing Then
                ' The trailing underscore also becomes a space, so the fallback is "Module " with
                ' a trailing space, not "Module".
                Return Replace("Module_", "_", " ")
            Else
                Return m_strProperty(3)
            End If
        End Get
        Set(value As String)
            ' Only colons are removed and nothing is trimmed, so a translation typed as " Modul"
            ' keeps its leading space when it is stored and returned.
            m_strProperty(3) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' The underscore here sits between two words, so the fallback is "Module Normal" with no
    ''' trailing space, unlike Module_ above.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Module_Normal As String
        Get
            If m_strProperty(4) Is Nothing Then
                Return Replace("Module_Normal", "_", " ")
            Else
                Return m_strProperty(4)
            End If
        End Get
        Set(value As String)
            m_strProperty(4) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 5. Each property writes its index literal three times, twice in the getter and once in
    ''' the setter. If one of them is changed alone, the setter writes a slot that the getter never
    ''' reads.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Circular_Pitch As String
        Get
            If m_strProperty(5) Is Nothing Then
                Return Replace("Circular_Pitch", "_", " ")
            Else
                Return m_strProperty(5)
            End If
        End Get
        Set(value As String)
            ' Colons in the middle are removed too: "Pitch: circular" is stored as "Pitch
            ' circular", keeping the single space that followed the colon.
            m_strProperty(5) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 6, with fallback "Pressure Angle". The normal-plane label below uses slot 7, so the two
    ''' are translated separately.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Pressure_Angle As String
        Get
            If m_strProperty(6) Is Nothing Then
                Return Replace("Pressure_Angle", "_", " ")
            Else
                Return m_strProperty(6)
            End If
        End Get
        Set(value As String)
            m_strProperty(6) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Pressure_Angle_Normal As String
        Get
            If m_strProperty(7) Is Nothing Then
                Return Replace("Pressure_Angle_Normal", "_", " ")
            Else
                Return m_strProperty(7)
            End If
        End Get
        Set(value As String)
            ' One Replace call removes every colon, so "Winkel::" is stored as "Winkel".
            m_strProperty(7) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 8, with fallback "Helix Angle". Hand_of_Helix has its own slot 17, so text set here
    ''' does not appear there.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Helix_Angle As String
        Get
            If m_strProperty(8) Is Nothing Then
                Return Replace("Helix_Angle", "_", " ")
            Else
                Return m_strProperty(8)
            End If
        End Get
        Set(value As String)
            m_strProperty(8) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slots 9 to 11 hold the three coefficient labels in the order Addendum, Clearance, Fillet.
    ''' They are separate from Addendum in slot 21 and Fillet_Radius in slot 27, so each needs its
    ''' own translation.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Coefficient_Addendum As String
        Get
            If m_strProperty(9) Is Nothing Then
                ' Only underscores change; case and abbreviations stay as written, so
                ' "Coefficient_Addendum" shows as "Coefficient Addendum".
                Return Replace("Coefficient_Addendum", "_", " ")
            Else
                Return m_strProperty(9)
            End If
        End Get
        Set(value As String)
            m_strProperty(9) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 10, with fallback "Coefficient Clearance".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Coefficient_Clearance As String
        Get
            If m_strProperty(10) Is Nothing Then
                Return Replace("Coefficient_Clearance", "_", " ")
            Else
                Return m_strProperty(10)
            End If
        End Get
        Set(value As String)
            m_strProperty(10) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 11, with fallback "Coefficient Fillet".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Coefficient_Fillet As String
        Get
            If m_strProperty(11) Is Nothing Then
                Return Replace("Coefficient_Fillet", "_", " ")
            Else
                Return m_strProperty(11)
            End If
        End Get
        Set(value As String)
            m_strProperty(11) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 12. "Units" has no underscore, so the Replace call in the getter returns it unchanged.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Units As String
        Get
            If m_strProperty(12) Is Nothing Then
                Return Replace("Units", "_", " ")
            Else
                Return m_strProperty(12)
            End If
        End Get
        Set(value As String)
            m_strProperty(12) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 13, with fallback "Gear Ratio". This label shares no storage with GEAR in slot 46 or
    ''' with the other Gear_ labels.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Gear_Ratio As String
        Get
            If m_strProperty(13) Is Nothing Then
                Return Replace("Gear_Ratio", "_", " ")
            Else
                Return m_strProperty(13)
            End If
        End Get
        Set(value As String)
            m_strProperty(13) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 14, with fallback "Center Distance", spelled exactly as in the name.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Center_Distance As String
        Get
            If m_strProperty(14) Is Nothing Then
                Return Replace("Center_Distance", "_", " ")
            Else
                Return m_strProperty(14)
            End If
        End Get
        Set(value As String)
            m_strProperty(14) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 15. The lower-case "of" is kept, so the fallback reads "Number of Teeth".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Number_of_Teeth As String
        Get
            If m_strProperty(15) Is Nothing Then
                Return Replace("Number_of_Teeth", "_", " ")
            Else
                Return m_strProperty(15)
            End If
        End Get
        Set(value As String)
            m_strProperty(15) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 16, with fallback "Gear Type".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Gear_Type As String
        Get
            If m_strProperty(16) Is Nothing Then
                Return Replace("Gear_Type", "_", " ")
            Else
                Return m_strProperty(16)
            End If
        End Get
        Set(value As String)
            m_strProperty(16) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 17, with fallback "Hand of Helix".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Hand_of_Helix As String
        Get
            If m_strProperty(17) Is Nothing Then
                Return Replace("Hand_of_Helix", "_", " ")
            Else
                Return m_strProperty(17)
            End If
        End Get
        Set(value As String)
            m_strProperty(17) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slots 18 to 20 hold the pitch, major and minor diameter labels in that order. Base_Diameter
    ''' is further down, in slot 25.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Pitch_Diameter As String
        Get
            If m_strProperty(18) Is Nothing Then
                Return Replace("Pitch_Diameter", "_", " ")
            Else
                Return m_strProperty(18)
            End If
        End Get
        Set(value As String)
            m_strProperty(18) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Major_Diameter As String
        Get
            If m_strProperty(19) Is Nothing Then
                Return Replace("Major_Diameter", "_", " ")
            Else
                Return m_strProperty(19)
            End If
        End Get
        Set(value As String)
            m_strProperty(19) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Minor_Diameter As String
        Get
            If m_strProperty(20) Is Nothing Then
                Return Replace("Minor_Diameter", "_", " ")
            Else
                Return m_strProperty(20)
            End If
        End Get
        Set(value As String)
            m_strProperty(20) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Addendum and Dedendum use slots 21 and 22. Their names have no underscores, so each fallback
    ''' is the name as written.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Addendum As String
        Get
            If m_strProperty(21) Is Nothing Then
                Return Replace("Addendum", "_", " ")
            Else
                Return m_strProperty(21)
            End If
        End Get
        Set(value As String)
            m_strProperty(21) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Dedendum As String
        Get
            If m_strProperty(22) Is Nothing Then
                Return Replace("Dedendum", "_", " ")
            Else
                Return m_strProperty(22)
            End If
        End Get
        Set(value As String)
            m_strProperty(22) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 23. Add_Mod_Coef and Addendum_Mod in slot 24 are separate labels, so translating one
    ''' leaves the other on its English fallback.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Add_Mod_Coef As String
        Get
            If m_strProperty(23) Is Nothing Then
                ' The fallback is the abbreviated name with spaces, "Add Mod Coef", since no other
                ' text is added or expanded.
                Return Replace("Add_Mod_Coef", "_", " ")
            Else
                Return m_strProperty(23)
            End If
        End Get
        Set(value As String)
            m_strProperty(23) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Addendum_Mod As String
        Get
            If m_strProperty(24) Is Nothing Then
                Return Replace("Addendum_Mod", "_", " ")
            Else
                Return m_strProperty(24)
            End If
        End Get
        Set(value As String)
            m_strProperty(24) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 25, with fallback "Base Diameter".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Base_Diameter As String
        Get
            If m_strProperty(25) Is Nothing Then
                Return Replace("Base_Diameter", "_", " ")
            Else
                Return m_strProperty(25)
            End If
        End Get
        Set(value As String)
            m_strProperty(25) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 26, with fallback "Whole Depth".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Whole_Depth As String
        Get
            If m_strProperty(26) Is Nothing Then
                Return Replace("Whole_Depth", "_", " ")
            Else
                Return m_strProperty(26)
            End If
        End Get
        Set(value As String)
            m_strProperty(26) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 27, with fallback "Fillet Radius". The longer Full_Fillet_Radius_Hobbed label is in
    ''' slot 40 and takes nothing from this one.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Fillet_Radius As String
        Get
            If m_strProperty(27) Is Nothing Then
                Return Replace("Fillet_Radius", "_", " ")
            Else
                Return m_strProperty(27)
            End If
        End Get
        Set(value As String)
            m_strProperty(27) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 28, with fallback "Backlash".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Backlash As String
        Get
            If m_strProperty(28) Is Nothing Then
                Return Replace("Backlash", "_", " ")
            Else
                Return m_strProperty(28)
            End If
        End Get
        Set(value As String)
            m_strProperty(28) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 29, with fallback "Tooth Thickness".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Tooth_Thickness As String
        Get
            If m_strProperty(29) Is Nothing Then
                Return Replace("Tooth_Thickness", "_", " ")
            Else
                Return m_strProperty(29)
            End If
        End Get
        Set(value As String)
            m_strProperty(29) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 30, with fallback "Face Width".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Face_Width As String
        Get
            If m_strProperty(30) Is Nothing Then
                Return Replace("Face_Width", "_", " ")
            Else
                Return m_strProperty(30)
            End If
        End Get
        Set(value As String)
            m_strProperty(30) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 31. Capitals are kept, so the fallback is "Blank OD".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Blank_OD As String
        Get
            If m_strProperty(31) Is Nothing Then
                Return Replace("Blank_OD", "_", " ")
            Else
                Return m_strProperty(31)
            End If
        End Get
        Set(value As String)
            m_strProperty(31) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 32, with fallback "Pitch Data".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Pitch_Data As String
        Get
            If m_strProperty(32) Is Nothing Then
                Return Replace("Pitch_Data", "_", " ")
            Else
                Return m_strProperty(32)
            End If
        End Get
        Set(value As String)
            m_strProperty(32) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Gear_Standard As String
        Get
            ' Gear_Standard is the class's DefaultProperty, so the grid selects this label first
            ' when the object is shown.
            If m_strProperty(33) Is Nothing Then
                Return Replace("Gear_Standard", "_", " ")
            Else
                Return m_strProperty(33)
            End If
        End Get
        Set(value As String)
            m_strProperty(33) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 34, with fallback "Assembly".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Assembly As String
        Get
            If m_strProperty(34) Is Nothing Then
                Return Replace("Assembly", "_", " ")
            Else
                Return m_strProperty(34)
            End If
        End Get
        Set(value As String)
            m_strProperty(34) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 35, with fallback "Gear Data".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Gear_Data As String
        Get
            If m_strProperty(35) Is Nothing Then
                Return Replace("Gear_Data", "_", " ")
            Else
                Return m_strProperty(35)
            End If
        End Get
        Set(value As String)
            m_strProperty(35) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 36, with fallback "Miscellaneous".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Miscellaneous As String
        Get
            If m_strProperty(36) Is Nothing Then
                Return Replace("Miscellaneous", "_", " ")
            Else
                Return m_strProperty(36)
            End If
        End Get
        Set(value As String)
            m_strProperty(36) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 37. Tooth_Pattern_in_CAD and Create_in_CAD do not reuse this text, because each has its
    ''' own slot and fallback.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property CAD As String
        Get
            ' A name without underscores passes through unchanged, so the fallback is exactly
            ' "CAD".
            If m_strProperty(37) Is Nothing Then
                Return Replace("CAD", "_", " ")
            Else
                Return m_strProperty(37)
            End If
        End Get
        Set(value As String)
            m_strProperty(37) = Replace(value, ":", "")
        End Set
    End Property


    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Tooth_Pattern_in_CAD As String
        Get
            If m_strProperty(38) Is Nothing Then
                ' This fallback text is not the property name, so the English label here does not
                ' follow the name Tooth_Pattern_in_CAD. Renaming the property leaves the shown
                ' text as it is.
                Return Replace("Tooth_Pattern_in_SOLIDWORKS", "_", " ")
            Else
                Return m_strProperty(38)
            End If
        End Get
        Set(value As String)
            m_strProperty(38) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 39. With no translation stored, the getter returns the words of the literal below, not
    ''' "Create in CAD".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Create_in_CAD As String
        Get
            If m_strProperty(39) Is Nothing Then
                ' Same as above: the fallback literal differs from the property name
                ' Create_in_CAD, so the two must be kept in step by hand.
                Return Replace("Create_in_SOLIDWORKS", "_", " ")
            Else
                Return m_strProperty(39)
            End If
        End Get
        Set(value As String)
            m_strProperty(39) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 40, with the four-word fallback "Full Fillet Radius Hobbed".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Full_Fillet_Radius_Hobbed As String
        Get
            If m_strProperty(40) Is Nothing Then
                Return Replace("Full_Fillet_Radius_Hobbed", "_", " ")
            Else
                Return m_strProperty(40)
            End If
        End Get
        Set(value As String)
            m_strProperty(40) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 41, with fallback "Joined Parts".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Joined_Parts As String
        Get
            If m_strProperty(41) Is Nothing Then
                Return Replace("Joined_Parts", "_", " ")
            Else
                Return m_strProperty(41)
            End If
        End Get
        Set(value As String)
            m_strProperty(41) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slots 42 and 43 hold the two internal-spline labels, one for the pinion and one for the
    ''' gear. Their fallbacks differ only in the last word.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Internal_Spline_as_Bore_for_Pinion As String
        Get
            If m_strProperty(42) Is Nothing Then
                Return Replace("Internal_Spline_as_Bore_for_Pinion", "_", " ")
            Else
                Return m_strProperty(42)
            End If
        End Get
        Set(value As String)
            m_strProperty(42) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Internal_Spline_as_Bore_for_Gear As String
        Get
            If m_strProperty(43) Is Nothing Then
                Return Replace("Internal_Spline_as_Bore_for_Gear", "_", " ")
            Else
                Return m_strProperty(43)
            End If
        End Get
        Set(value As String)
            m_strProperty(43) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 44, with fallback "Fellows Stub".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Fellows_Stub As String
        Get
            If m_strProperty(44) Is Nothing Then
                Return Replace("Fellows_Stub", "_", " ")
            Else
                Return m_strProperty(44)
            End If
        End Get
        Set(value As String)
            m_strProperty(44) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 45. VB names are not case-sensitive, so no other member spelled Pinion could be
    ''' declared next to this one. The capitals only shape the fallback text.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property PINION As String
        Get
            If m_strProperty(45) Is Nothing Then
                ' Case is kept, so the fallback shows in capitals as "PINION", unlike the
                ' mixed-case labels.
                Return Replace("PINION", "_", " ")
            Else
                Return m_strProperty(45)
            End If
        End Get
        Set(value As String)
            m_strProperty(45) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 46, with fallback "GEAR" in capitals. No Gear_ label reads this slot.
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property GEAR As String
        Get
            If m_strProperty(46) Is Nothing Then
                Return Replace("GEAR", "_", " ")
            Else
                Return m_strProperty(46)
            End If
        End Get
        Set(value As String)
            m_strProperty(46) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 47, with fallback "Rack Depth".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Rack_Depth As String
        Get
            If m_strProperty(47) Is Nothing Then
                Return Replace("Rack_Depth", "_", " ")
            Else
                Return m_strProperty(47)
            End If
        End Get
        Set(value As String)
            m_strProperty(47) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Slot 48, with fallback "Hub".
    ''' </summary>
    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Hub As String
        Get
            If m_strProperty(48) Is Nothing Then
                Return Replace("Hub", "_", " ")
            Else
                Return m_strProperty(48)
            End If
        End Get
        Set(value As String)
            m_strProperty(48) = Replace(value, ":", "")
        End Set
    End Property

    <Category("Language")>
    <PropertyOrder(100)>
    <Description("")>
    Public Property Balance As String
        Get
            ' Slot 49 is the highest index in use.
            If m_strProperty(49) Is Nothing Then
                Return Replace("Balance", "_", " ")
            Else
                Return m_strProperty(49)
            End If
        End Get
        Set(value As String)
            ' Apart from colons, the text is stored as given, so a translation in another script,
            ' such as Cyrillic, is returned unchanged by the getter.
            m_strProperty(49) = Replace(value, ":", "")
        End Set
    End Property

#End Region

End Class
