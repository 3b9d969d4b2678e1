' Holds the program's user settings in one serializable object and exposes them as properties,
' most tagged with Category and Description so a property grid can list and edit them, while
' Browsable(False) hides the ones meant only for code. Most settings have their own private field
' with a default. Others are packed into fixed slots of the m_blnStream and m_intStream arrays, so
' a slot number must keep its meaning for a stored copy to read back correctly. Some setters parse
' or range-check text before storing, and a few also act on forms at once: image smoothing, the
' tethered window size and the recent-file menu. AddRecentFile maintains the recent-file list and
' calls UpdateRecentFileList to copy it into ten menu items.
Imports System.ComponentModel

''' <summary>
''' Serializable means every field travels with the object except those marked NonSerialized, so
''' renaming, retyping or removing a field changes what a stored copy contains.
''' </summary>
<Serializable> Public Class Options
    ''' <summary>
    ''' Three company standard slots; each getter below stamps intIndex with 1, 2 or 3 before
    ''' returning the object.
    ''' </summary>
    Private m_objCS1 As New CompanyStandard
    Private m_objCS2 As New CompanyStandard
    Private m_objCS3 As New CompanyStandard

    Private m_InvolutePrecision As InvolutePrecision = InvolutePrecision.Medium
    Private m_SmoothingMode As Smoothing = Smoothing.HighQuality

    ''' <summary>
    ''' The six spline creation choices all default to the average value, which is member 0 of each
    ''' MMC enum.
    ''' </summary>
    Private m_MMCext As MMCext = MMCext.Use_Average_Actual_Tooth_Thickness
    Private m_MMCint As MMCint = MMCint.Use_Average_Actual_Space_Width
    Private m_MMCminorDiaExt As MMCminorDia = MMCminorDia.Use_Average_Minor_Diameter
    Private m_MMCmajorDiaExt As MMCmajorDia = MMCmajorDia.Use_Average_Major_Diameter
    Private m_MMCminorDiaInt As MMCminorDia = MMCminorDia.Use_Average_Minor_Diameter
    Private m_MMCmajorDiaInt As MMCmajorDia = MMCmajorDia.Use_Average_Major_Diameter

    Private m_Style As Style = New Style

    Private m_MouseDragSpeed As MouseDragSpeed = MouseDragSpeed.Medium
    Private m_AnimationSpeed As AnimationSpeed = AnimationSpeed.Medium
    Private m_ShadedSideNear As ShadedSide = ShadedSide.Light_Shading
    Private m_ShadedSideFar As ShadedSide = ShadedSide.No_Shading

    ''' <summary>
    ''' Stored as a bare number with no unit; Default_Bore_Size labels it with the current
    ''' Default_Units without converting, so switching units reinterprets the same number.
    ''' </summary>
    Private m_dblDefaultBoreSize As Double = 0.0#

    Private m_blnShowLineOfAction As Boolean = True
    Private m_blnShowXYReadout As Boolean = True
    Private m_blnShowAssemblyReadout As Boolean = True
    Private m_blnShowWarningsReadout As Boolean = True
    Private m_blnShowHobTip As Boolean = False
    ''' <summary>
    ''' No initializer, so this starts False, unlike the readout flags above it.
    ''' </summary>
    Private m_blnShowOverUnderPins As Boolean

    Private m_strTemplateFilePart As String
    Private m_strTemplateFileAssembly As String

    Private m_LineWeight As LineWeight = LineWeight.Normal

    Private m_blnCollapseGridonStartup As Boolean = False

    Private m_strModelPath As String
    Private m_blnConstrainInvolute As Boolean = True
    ''' <summary>
    ''' Default of 15 lies inside the 1 to 30 range that Spin_Increment's setter accepts.
    ''' </summary>
    Private m_intSpinIncrement As Integer = 15
    ''' <summary>
    ''' Both GTQ sizes have no initializer and start at 0.
    ''' </summary>
    Private m_intGTQWidth As Integer
    Private m_intGTQHeight As Integer

    Private m_DefaultUnits As ciUnits = ciUnits.Inches

    Private m_blnCheckWebSite As Boolean = False
    Private m_blnNewVersionAvailable As Boolean
    Private m_blnViewToolbarsView As Boolean = True
    Private m_blnViewToolbarsStandardViews As Boolean = True
    Private m_blnViewToolbarsStandard As Boolean = True
    Private m_blnViewToolbarsSimulation As Boolean = True
    Private m_blnViewToolbarsInsert As Boolean = True
    Private m_blnDisplayAnnotationsinUpperCase As Boolean = True
    ''' <summary>
    ''' Defaults for the two bevel loft factors; the matching text properties show them to two
    ''' decimals, "1.20" and "1.06".
    ''' </summary>
    Private m_sngFWFactor As Single = 1.2
    Private m_sngFWFactor2 As Single = 1.06

    ''' <summary>
    ''' Reads slot 0 of m_intStream, first raising anything below 1000 to 1000 and writing it back,
    ''' so a fresh all-zero array yields 1000 on the first read.
    ''' </summary>
    Public ReadOnly Property intMaxNumTeeth() As Short
        Get
            If m_intStream(0) < 1000 Then m_intStream(0) = 1000
            Return m_intStream(0)
        End Get
    End Property

    ''' <summary>
    ''' Text form of slot 0 for the property grid; the getter applies the same 1000 floor as
    ''' intMaxNumTeeth.
    ''' </summary>
    Property Max_Number_of_Teeth() As String
        Get
            If m_intStream(0) < 1000 Then m_intStream(0) = 1000
            Return m_intStream(0).ToString
        End Get
        Set(ByVal value As String)
            ' Val reads only the leading numeric characters, so text with no leading number gives
            ' 0 and is rejected below; Math.Round rounds halves to the nearest even number.
            Dim tmp As Double = Math.Round(Val(value))
            ' Accepts rounded values from 1000 to 10000 inclusive and silently ignores the rest:
            ' "2500.4" stores 2500, "999.6" rounds to 1000 and is stored, and "500" leaves the old
            ' value in place.
            If tmp > 999 And tmp < 10001 Then
                m_intStream(0) = tmp
            End If
        End Set
    End Property

    Public Property Style() As Style
        Get
            Return m_Style
        End Get
        Set(ByVal Value As Style)
            m_Style = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a Short in slot 1 of m_intStream and converted to and from the Languages enum on
    ''' each access.
    ''' </summary>
    Public Property CurrentLanguage() As Languages
        Get
            Return m_intStream(1)
        End Get
        Set(ByVal Value As Languages)
            m_intStream(1) = Value
        End Set
    End Property

    ''' <summary>
    ''' The language object sits in a NonSerialized field, so it is not part of the stored data.
    ''' </summary>
    <Browsable(False)> Public Property Language() As LanguageGTX
        Get
            Return m_objLanguageGTX
        End Get
        Set(ByVal Value As LanguageGTX)
            m_objLanguageGTX = Value
        End Set
    End Property

    <Category("GearTeq Settings"), _
    Description("Defines the color to be used for the background of the GearTeq drawing window.")> Public Property Involute_Precision() As InvolutePrecision
        Get
            Return m_InvolutePrecision
        End Get
        Set(ByVal value As InvolutePrecision)
            m_InvolutePrecision = value
        End Set
    End Property

    ''' <summary>
    ''' Numbered 0 to 3 in order of increasing precision.
    ''' </summary>
    Public Enum InvolutePrecision
        Low = 0
        Medium = 1
        High = 2
        Very_High = 3
    End Enum

    ''' <summary>
    ''' Write-only from outside; the flag lands in m_blnNewVersionAvailable and is serialized with
    ''' the other fields.
    ''' </summary>
    Public WriteOnly Property blnNewVersionAvailable() As Boolean
        Set(ByVal value As Boolean)
            m_blnNewVersionAvailable = value
        End Set
    End Property

    <Category("GearTeq Settings"), _
    Description("Specifies the line weight for the solid lines.")> Public Property Line_Weight() As LineWeight
        Get
            Return m_LineWeight
        End Get
        Set(ByVal value As LineWeight)
            m_LineWeight = value
        End Set
    End Property
    ''' <summary>
    ''' Numbering starts at 1, so the enum has no member for 0; m_LineWeight is initialized to
    ''' Normal.
    ''' </summary>
    Public Enum LineWeight
        Normal = 1
        Heavy = 2
        Very_Heavy = 3
    End Enum

    <Category("GearTeq Settings"), _
    Description("Defines the intensity of the shading used to display the near surface in the GearTeq drawing window.")> Public Property Shaded_Display_Near_Side() As ShadedSide
        Get
            Return m_ShadedSideNear
        End Get
        Set(ByVal value As ShadedSide)
            m_ShadedSideNear = value
        End Set
    End Property
    ''' <summary>
    ''' The four shading levels double from 20 to 160, with No_Shading at 0.
    ''' </summary>
    Public Enum ShadedSide
        No_Shading = 0
        Light_Shading = 20
        Medium_Shading = 40
        Heavy_Shading = 80
        Very_Heavy_Shading = 160
    End Enum

    <Category("GearTeq Settings"), _
    Description("Defines the image quality for the drawing window.")> Public Property Image_Quality() As Smoothing
        Get
            Return m_SmoothingMode
        End Get
        Set(ByVal value As Smoothing)
            m_SmoothingMode = value
            ' Smoothing members carry the same numbers as SmoothingMode, so the value converts
            ' directly; it is applied to a Graphics object created from the drawing window's
            ' picture box.
            DefaultGTX.objGearTeq.picScreen.CreateGraphics.SmoothingMode = value
        End Set
    End Property

    <Category("GearTeq Settings"), _
    Description("Defines the animation speed.")> Public Property Animation_Speed() As AnimationSpeed
        Get
            If m_AnimationSpeed = 0 Then
                MessageBox.Show("here")
            End If
            Return m_AnimationSpeed
        End Get
        Set(ByVal Value As AnimationSpeed)
            m_AnimationSpeed = Value
        End Set
    End Property
    ''' <summary>
    ''' Slower settings carry larger numbers, halving from 64 for Very_Slow to 4 for Very_Fast; no
    ''' member is 0.
    ''' </summary>
    Public Enum AnimationSpeed
        Very_Slow = 64
        Slow = 32
        Medium = 16
        Fast = 8
        Very_Fast = 4
    End Enum

    <Category("GearTeq Settings"), _
    Description("Defines the units to be used for a new component.")> Public Property Default_Units() As ciUnits
        Get
            Return m_DefaultUnits
        End Get
        Set(ByVal value As ciUnits)
            m_DefaultUnits = value
        End Set
    End Property

    <Category("GearTeq Settings"), _
    Description("Defines if the grid should be collapsed on startup.")> Public Property Collapse_Grid_on_Startup() As Boolean
        Get
            Return m_blnCollapseGridonStartup
        End Get
        Set(ByVal value As Boolean)
            m_blnCollapseGridonStartup = value
        End Set
    End Property

    ''' <summary>
    ''' Shown to four decimals for inches and three for millimetres, for example 0.5 gives
    ''' "0.5000in" and 12.7 gives "12.700mm".
    ''' </summary>
    <Category("GearTeq Settings"), _
    Description("Defines the bore size for a new component.")> Public Property Default_Bore_Size() As String
        Get
            If m_DefaultUnits = ciUnits.Inches Then
                Return Format(m_dblDefaultBoreSize, "##0.0000in")
            Else
                Return Format(m_dblDefaultBoreSize, "##0.000mm")
            End If
        End Get
        Set(ByVal Value As String)
            Dim tmp As Double
            Dim blnFlag As Boolean
            ' The text, the number 4, the unit string from DefaultUnits and a flag are passed to
            ' ExtractLinearValue; the parsed result is stored only when the flag comes back True,
            ' otherwise the old size stays.
            ExtractLinearValue(Value, tmp, 4, DefaultUnits, blnFlag)
            If blnFlag Then dblDefaultBoreSize = tmp
        End Set
    End Property

    ''' <summary>
    ''' The setter does not stamp intIndex, but the next read does, so an object assigned here still
    ''' reports 1 as its index once read back.
    ''' </summary>
    <Browsable(False)> Public Property objCS1() As CompanyStandard
        Get
            m_objCS1.intIndex = 1
            Return m_objCS1
        End Get
        Set(ByVal Value As CompanyStandard)
            m_objCS1 = Value
        End Set
    End Property
    <Browsable(False)> Public Property objCS2() As CompanyStandard
        Get
            m_objCS2.intIndex = 2
            Return m_objCS2
        End Get
        Set(ByVal Value As CompanyStandard)
            m_objCS2 = Value
        End Set
    End Property
    <Browsable(False)> Public Property objCS3() As CompanyStandard
        Get
            m_objCS3.intIndex = 3
            Return m_objCS3
        End Get
        Set(ByVal Value As CompanyStandard)
            m_objCS3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the unit suffix for the current Default_Units; any value other than Inches gives "mm".
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property DefaultUnits() As String
        Get
            If Default_Units = ciUnits.Inches Then
                Return "in"
            Else
                Return "mm"
            End If
        End Get
    End Property

    ''' <summary>
    ''' A length in inches times this factor gives the default unit, for example 2 in times 25.4 is
    ''' 50.8 mm; with inches the factor is 1.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property Inch() As Single
        Get
            If Default_Units = ciUnits.Inches Then
                Return 1
            Else
                Return 25.4
            End If
        End Get
    End Property

    ''' <summary>
    ''' Raw access to the bore size, with no parsing or unit label; Default_Bore_Size's setter
    ''' writes through this.
    ''' </summary>
    <Browsable(False)> Public Property dblDefaultBoreSize() As Double
        Get
            Return m_dblDefaultBoreSize
        End Get
        Set(ByVal value As Double)
            m_dblDefaultBoreSize = value
        End Set
    End Property

    <Category("GearTeq Settings"), Description("Defines the mouse speed when dragging the components.")> Public Property Mouse_Drag_Speed() As MouseDragSpeed
        Get
            Return m_MouseDragSpeed
        End Get
        Set(ByVal value As MouseDragSpeed)
            m_MouseDragSpeed = value
        End Set
    End Property
    ''' <summary>
    ''' Slower settings carry larger numbers: Slow 8, Medium 4, Fast 2.
    ''' </summary>
    Public Enum MouseDragSpeed
        Slow = 8
        Medium = 4
        Fast = 2
    End Enum

    ''' <summary>
    ''' The backing field is declared further down with Normal as its default.
    ''' </summary>
    <Category("GearTeq Settings"), Description("Defines the direction of the mouse wheel.")> Public Property Mouse_Wheel_Direction() As MouseWheelDirection
        Get
            Return m_enmMouseWheelDirection
        End Get
        Set(ByVal value As MouseWheelDirection)
            m_enmMouseWheelDirection = value
        End Set
    End Property
    Public Enum MouseWheelDirection
        Normal = 0
        Reversed = 1
    End Enum

    <Category("GearTeq Settings"), Description("Defines the index increment when clicking on an index tool bar button.")> Public Property Spin_Increment() As Integer
        Get
            If m_intSpinIncrement < 1 And m_intSpinIncrement > 30 Then
                Return 1
            Else
                Return m_intSpinIncrement
            End If
        End Get
        Set(ByVal value As Integer)
            ' Values outside 1 to 30 are ignored, for example 45 leaves the previous increment, 15
            ' by default, in place.
            If value >= 1 And value <= 30 Then m_intSpinIncrement = value
        End Set
    End Property

    <Category("Settings, Spur"), Description("Defines if the line of action should be displayed for spur gears.")> Public Property Show_Line_of_Action() As Boolean
        Get
            Return m_blnShowLineOfAction
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowLineOfAction = Value
            m_blnShowLineOfAction = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in its own field, separate from slot 6 of m_blnStream, which
    ''' Show_Over_Under_Pins_Splines uses.
    ''' </summary>
    <Category("Settings, Spur"), Description("This item is not used with this release of GearTeq.")> Public Property Show_Over_Under_Pins() As Boolean
        Get
            Return m_blnShowOverUnderPins
        End Get
        Set(ByVal value As Boolean)
            m_blnShowOverUnderPins = value
        End Set
    End Property

    <Category("Settings, Spur"), Description("This item is not used with this release of GearTeq.")> Public Property Show_Over_Under_Pins_Splines() As Boolean
        Get
            ' Slot 6 of m_blnStream; the index is written as 3 + 3.
            Return m_blnStream(3 + 3)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(3 + 3) = Value
        End Set
    End Property

    <Category("Settings, Spur"), _
    Description("Defines if the hob tip should be displayed on racks.")> Public Property Show_Hob_Tip_on_Racks() As Boolean
        Get
            Return m_blnShowHobTip
        End Get
        Set(ByVal value As Boolean)
            m_blnShowHobTip = value
        End Set
    End Property

    <Category("GearTeq Settings"), Description("Defines if the assembly data should be displayed on the GearTeq drawing window.")> Public Property Show_Assembly_Readout() As Boolean
        Get
            Return m_blnShowAssemblyReadout
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowAssemblyReadout = Value
        End Set
    End Property

    <Category("GearTeq Settings"), Description("Defines if the warnings should be displayed on the GearTeq drawing window.")> Public Property Show_Alert_Readout() As Boolean
        Get
            Return m_blnShowWarningsReadout
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowWarningsReadout = Value
        End Set
    End Property

    <Category("GearTeq Settings")> Public Property Show_XY_Readout() As Boolean
        Get
            Return m_blnShowXYReadout
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowXYReadout = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid; the value is set through strTemplateFilePart.
    ''' </summary>
    <Category("Settings, CAD"), _
    Description("Displays the CAD template file to be used with new CAD parts.  Set which template is to be used in the CAD menu.")> Public ReadOnly Property Template_File_for_Component() As String
        Get
            Return strTemplateFilePart
        End Get
    End Property

    ''' <summary>
    ''' Read-only in the grid; the value is set through strTemplateFileAssembly.
    ''' </summary>
    <Category("Settings, CAD"), _
        Description("Displays the CAD template file to be used with new CAD assemblies.  Set which template is to be used in the CAD menu.")> Public ReadOnly Property Template_File_for_Assembly() As String
        Get
            Return strTemplateFileAssembly
        End Get
    End Property

    <Category("Settings, CAD"), _
        Description("Defines if the involute spline should be constrained.")> Public Property Constrain_Involute_Sketch() As Boolean
        Get
            Return m_blnConstrainInvolute
        End Get
        Set(ByVal value As Boolean)
            m_blnConstrainInvolute = value
        End Set
    End Property

    <Category("Settings, CAD"), _
    Description("Defines if the involute spline should be constrained.")> Public Property Display_Annotations_in_Upper_Case() As Boolean
        Get
            Return m_blnDisplayAnnotationsinUpperCase
        End Get
        Set(ByVal Value As Boolean)
            m_blnDisplayAnnotationsinUpperCase = Value
        End Set
    End Property

    <Category("Settings, CAD"), _
    Description("Defines if the tooth should be created with a spline or a series of arcs.  For spur and spline components only.")> Public Property Tooth_Creation() As enmToothCreation
        Get
            Return m_enmToothCreation
        End Get
        Set(ByVal Value As enmToothCreation)
            m_enmToothCreation = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by m_enmToothCreation, which defaults to With_Splines (0).
    ''' </summary>
    Public Enum enmToothCreation
        With_Splines = 0
        With_Arcs = 1
        Legacy_Full_Involute = 2
    End Enum

    <Category("Settings, CAD") _
        , Description("Defines which version of SolidWorks to used if GearTrax is running as an add-on.")> _
        Public Property CAD_Version() As SWVersion
        Get
            Return m_SWVersion
        End Get
        Set(ByVal value As SWVersion)
            m_SWVersion = value
            ' Each change of CAD version also raises blnResetWhichCadVersion, a non-serialized
            ' flag that other code can read.
            blnResetWhichCadVersion = True
        End Set
    End Property

    ''' <summary>
    ''' The selected value is stored with the settings, so existing members must keep their numbers.
    ''' Members run one number per year within their own range, 1 to 32 and 117 to 124, with 0 and
    ''' 101 set apart. A new year takes the next number in its range, not the next position in the
    ''' list.
    ''' </summary>
    Public Enum SWVersion
        Last_Session = 0
        SOLIDWORKS2024 = 32
        SOLIDWORKS2023 = 31
        SOLIDWORKS2022 = 30
        SOLIDWORKS2021 = 29
        SOLIDWORKS2020 = 28
        SOLIDWORKS2019 = 27
        SOLIDWORKS2018 = 26
        SOLIDWORKS2017 = 25
        SOLIDWORKS2016 = 24
        SolidWorks2015 = 23
        SolidWorks2014 = 22
        SolidWorks2013 = 21
        SolidWorks2012 = 20
        SolidWorks2011 = 19
        SolidWorks2010 = 18
        SolidWorks2009 = 17
        SolidWorks2008 = 16
        SolidWorks2007 = 15
        SolidWorks2006 = 14
        SolidWorks2005 = 13
        SolidWorks2004 = 12
        SolidWorks2003 = 11
        SolidWorks2002 = 10
        SolidWorks2001 = 9
        SolidWorks2000 = 8
        SolidWorks1999 = 7
        SolidWorks1998 = 6
        SolidWorks1997_2 = 5
        SolidWorks97Plus = 4
        SolidWorks97 = 3
        SolidWorks96 = 2
        SolidWorks95 = 1
        CAMWorks = 101
        SolidCAM2017 = 117
        SolidCAM2018 = 118
        SolidCAM2019 = 119
        SolidCAM2020 = 120
        SolidCAM2021 = 121
        SolidCAM2022 = 122
        SolidCAM2023 = 123
        SolidCAM2024 = 124
    End Enum

    ''' <summary>
    ''' The external properties use MMCext for tooth thickness; the internal ones use MMCint for
    ''' space width. Both sides share the MMCminorDia and MMCmajorDia enums, each with its own
    ''' field.
    ''' </summary>
    <Category("Settings, Spline External"), _
    Description("Defines how the tooth thickness is created in the CAD model.")> Public Property Component_Creation_External_Tooth_Thickness() As MMCext
        Get
            Return m_MMCext
        End Get
        Set(ByVal Value As MMCext)
            m_MMCext = Value
        End Set
    End Property

    <Category("Settings, Spline External"), _
    Description("Defines how the minor diameter is created in the CAD model.")> Public Property Component_Creation_Minor_Diameter_Ext() As MMCminorDia
        Get
            Return m_MMCminorDiaExt
        End Get
        Set(ByVal Value As MMCminorDia)
            m_MMCminorDiaExt = Value
        End Set
    End Property

    <Category("Settings, Spline External"), _
    Description("Defines how the major diameter is created in the CAD model.")> Public Property Component_Creation_Major_Diameter_Ext() As MMCmajorDia
        Get
            Return m_MMCmajorDiaExt
        End Get
        Set(ByVal Value As MMCmajorDia)
            m_MMCmajorDiaExt = Value
        End Set
    End Property

    <Category("Settings, Spline Internal"), _
    Description("Defines how the space width is created in the CAD model.")> Public Property Component_Creation_Internal_Space_Width() As MMCint
        Get
            Return m_MMCint
        End Get
        Set(ByVal Value As MMCint)
            m_MMCint = Value
        End Set
    End Property

    <Category("Settings, Spline Internal"), _
    Description("Defines how the minor diameter is created in the CAD model.")> Public Property Component_Creation_Minor_Diameter_Int() As MMCminorDia
        Get
            Return m_MMCminorDiaInt
        End Get
        Set(ByVal Value As MMCminorDia)
            m_MMCminorDiaInt = Value
        End Set
    End Property

    <Category("Settings, Spline Internal"), _
    Description("Defines how the major diameter is created in the CAD model.")> Public Property Component_Creation_Major_Diameter_Int() As MMCmajorDia
        Get
            Return m_MMCmajorDiaInt
        End Get
        Set(ByVal Value As MMCmajorDia)
            m_MMCmajorDiaInt = Value
        End Set
    End Property

    ''' <summary>
    ''' All four MMC enums use the same order: 0 average, 1 maximum, 2 minimum.
    ''' </summary>
    Public Enum MMCext
        Use_Average_Actual_Tooth_Thickness = 0
        Use_Maximum_Actual_Tooth_Thickness = 1
        Use_Minimum_Actual_Tooth_Thickness = 2
    End Enum

    Public Enum MMCint
        Use_Average_Actual_Space_Width = 0
        Use_Maximum_Actual_Space_Width = 1
        Use_Minimum_Actual_Space_Width = 2
    End Enum

    Public Enum MMCmajorDia
        Use_Average_Major_Diameter = 0
        Use_Maximum_Major_Diameter = 1
        Use_Minimum_Major_Diameter = 2
    End Enum

    Public Enum MMCminorDia
        Use_Average_Minor_Diameter = 0
        Use_Maximum_Minor_Diameter = 1
        Use_Minimum_Minor_Diameter = 2
    End Enum

    ''' <summary>
    ''' Backed by m_blnSplineExpandDataSheet, which starts False.
    ''' </summary>
    <Category("Settings, Spline"), _
        Description("Defines if the data sheets should be created with more spline properties.")> Public Property Create_Expanded_Data_Sheets() As Boolean
        Get
            Return m_blnSplineExpandDataSheet
        End Get
        Set(ByVal value As Boolean)
            m_blnSplineExpandDataSheet = value
        End Set
    End Property

    <Category("Settings, Bevel"), _
                        Description("Defines how much the tooth loft cut should overcut from the default value of 1/3 the cone distance.  Normally 1.2 is suitable but some cases may require increasing this value.  Values between 1.0 and 2.5 inclusive are valid.")>
    Public Property Tooth_Cut_Loft_Factor_Inside() As String
        Get
            ' Shows sngFWFactor to two decimals, for example 1.2 becomes "1.20".
            Return (Format(sngFWFactor, "0.00"))
        End Get
        Set(ByVal value As String)
            Dim tmp As Double
            Dim blnFlag As Boolean
            ' The parsed number in tmp is used only for the range check; the assignment then
            ' converts the original text to Single.
            ExtractSimpleValue(value, tmp, 4, blnFlag)
            If blnFlag Then
                ' Accepted only when the parsed value lies from 1 to 2.5 inclusive and the parse
                ' flag is True; otherwise the factor is unchanged.
                If tmp >= 1 And tmp <= 2.5 Then sngFWFactor = value
            End If
        End Set
    End Property

    <Category("Settings, Bevel"), _
Description("Defines how much the tooth loft cut should overcut the cone distance.  Normally 1.06 is suitable but some cases may require increasing this value.  Values between 1.06 and 1.25 inclusive are valid.")>
    Public Property Tooth_Cut_Loft_Factor_Outside() As String
        Get
            Return (Format(sngFWFactor2, "0.00"))
        End Get
        Set(ByVal value As String)
            Dim tmp As Double
            Dim blnFlag As Boolean
            ExtractSimpleValue(value, tmp, 4, blnFlag)
            If blnFlag Then
                ' Accepted only when the parsed value lies from 1 to 1.5 inclusive; as with the
                ' inside factor, the stored value comes from converting the original text.
                If tmp >= 1 And tmp <= 1.5 Then sngFWFactor2 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copies each recent-file entry into the matching Form1 menu item and makes that item visible.
    ''' It returns at once when the list is Nothing, and it only ever sets Visible to True.
    ''' </summary>
    Public Sub UpdateRecentFileList()
        If m_strRecentFiles Is Nothing Then Exit Sub
        Dim i As Short
        With Form1
            ' Entries past index 9 have no menu item and match no Case, so they are skipped.
            For i = 0 To m_strRecentFiles.Length - 1
                Select Case i
                    Case 0
                        .mnuNewRecentFilesItem0.Visible = True
                        .mnuNewRecentFilesItem0.Text = m_strRecentFiles(i)
                    Case 1
                        .mnuNewRecentFilesItem1.Visible = True
                        .mnuNewRecentFilesItem1.Text = m_strRecentFiles(i)
                    Case 2
                        .mnuNewRecentFilesItem2.Visible = True
                        .mnuNewRecentFilesItem2.Text = m_strRecentFiles(i)
                    Case 3
                        .mnuNewRecentFilesItem3.Visible = True
                        .mnuNewRecentFilesItem3.Text = m_strRecentFiles(i)
                    Case 4
                        .mnuNewRecentFilesItem4.Visible = True
                        .mnuNewRecentFilesItem4.Text = m_strRecentFiles(i)
                    Case 5
                        .mnuNewRecentFilesItem5.Visible = True
                        .mnuNewRecentFilesItem5.Text = m_strRecentFiles(i)
                    Case 6
                        .mnuNewRecentFilesItem6.Visible = True
                        .mnuNewRecentFilesItem6.Text = m_strRecentFiles(i)
                    Case 7
                        .mnuNewRecentFilesItem7.Visible = True
                        .mnuNewRecentFilesItem7.Text = m_strRecentFiles(i)
                    Case 8
                        .mnuNewRecentFilesItem8.Visible = True
                        .mnuNewRecentFilesItem8.Text = m_strRecentFiles(i)
                    Case 9
                        .mnuNewRecentFilesItem9.Visible = True
                        .mnuNewRecentFilesItem9.Text = m_strRecentFiles(i)
                End Select
            Next
        End With
    End Sub

    ''' <summary>
    ''' Stored in slot 2 of m_blnStream, default True. Setting it changes the minimum size of the
    ''' main graphics form, 800 by 400 when tethered and 400 by 100 when not, and resizes the form
    ''' to 800 by 400 in both cases.
    ''' </summary>
    <Browsable(False)> Public Property Tether_Graphics_Form() As Boolean
        Get
            Return m_blnStream(2)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(2) = Value
            If Value Then
                frmGearTrax.MinimumSize = New Size(800, 400)
                frmGearTrax.Size = New Size(800, 400)
            Else
                frmGearTrax.MinimumSize = New Size(400, 100)
                frmGearTrax.Size = New Size(800, 400)
            End If
            ' The picture boxes are refreshed after the resize so they redraw at the new size.
            Form1.PIX.Refresh()
            frmGearTrax.picScreen.Refresh()
            frmGearTrax.picScreen2.Refresh()
            frmGearTrax.picScreen.Refresh()
            frmGearTrax.picScreen2.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Slot 4 of m_blnStream, default False.
    ''' </summary>
    <Browsable(False)> Public Property BasicDXF() As Boolean
        Get
            Return m_blnStream(4)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(4) = Value
        End Set
    End Property

    ''' <summary>
    ''' Slots 7 to 10 hold chkINTmin, chkINTmax, chkEXTmin and chkEXTmax, all True by default.
    ''' </summary>
    <Browsable(False)> Public Property chkINTmin() As Boolean
        Get
            Return m_blnStream(7)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(7) = Value
        End Set
    End Property

    <Browsable(False)> Public Property chkINTmax() As Boolean
        Get
            Return m_blnStream(8)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(8) = Value
        End Set
    End Property

    <Browsable(False)> Public Property chkEXTmin() As Boolean
        Get
            ' A stored array with fewer than 10 slots is grown to 15 (indexes 0 to 14) before slot
            ' 9 is read. Existing values are kept and new slots are False, so a 9-slot array keeps
            ' 0 to 8 and gains 9 to 14 as False. Only this getter grows the array.
            If m_blnStream.Length < 10 Then
                ReDim Preserve m_blnStream(14)
            End If
            Return m_blnStream(9)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(9) = Value
        End Set
    End Property

    <Browsable(False)> Public Property chkEXTmax() As Boolean
        Get
            Return m_blnStream(10)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(10) = Value
        End Set
    End Property

    <Browsable(False)> Public Property AllowUserInputTeethMOW() As Boolean
        Get
            ' Slot 5 of m_blnStream, written as 3 + 2; the slot list below names it ComputeTeeth.
            Return m_blnStream(3 + 2)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(3 + 2) = Value
        End Set
    End Property

    ''' <summary>
    ''' Slots 0 and 1 default to True and False.
    ''' </summary>
    <Browsable(False)> Public Property blnShowParabolic() As Boolean
        Get
            Return m_blnStream(0)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(0) = Value
        End Set
    End Property

    <Browsable(False)> Public Property blnShowMinimumToothThickness() As Boolean
        Get
            Return m_blnStream(1)
        End Get
        Set(ByVal Value As Boolean)
            m_blnStream(1) = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing field is NonSerialized and starts True for a newly constructed object.
    ''' </summary>
    <Browsable(False)> Public Property blnResetWhichCadVersion() As Boolean
        Get
            Return m_blnResetWhichCadVersion
        End Get
        Set(ByVal Value As Boolean)
            m_blnResetWhichCadVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Array but stored in a String array, so the setter needs an array of strings for the
    ''' conversion to succeed.
    ''' </summary>
    <Browsable(False)> Public Property strRecentFiles() As Array
        Get
            Return m_strRecentFiles
        End Get
        Set(ByVal value As Array)
            m_strRecentFiles = value
        End Set
    End Property
    ''' <summary>
    ''' Records a file in the recent-file list. The first file creates a one-element list, and a
    ''' file already in the list is moved toward the front. Any other file is written into slot 0,
    ''' after which the options are saved. The menu refresh goes through the global objOptions, not
    ''' Me.
    ''' </summary>
    Public Sub AddRecentFile(ByVal strNewFile As String)
        If m_strRecentFiles Is Nothing Then
            ReDim m_strRecentFiles(0)
            m_strRecentFiles(0) = strNewFile
            objOptions.UpdateRecentFileList()
            Exit Sub
        End If

        Dim i, j As Short
        For i = 0 To m_strRecentFiles.Length - 1
            If strNewFile = m_strRecentFiles(i) Then
                ' SwapStr is applied to each adjacent pair (j - 1, j) from the found position down
                ' to 1; a match at 0 runs no swaps, and nothing is saved on this path.
                For j = i To 1 Step -1
                    SwapStr(m_strRecentFiles(j - 1), m_strRecentFiles(j))
                Next
                objOptions.UpdateRecentFileList()
                Exit Sub
            End If
        Next

        ' ReDim Preserve with the old length as the new upper bound adds one empty slot, so 4
        ' entries become 5. At 10 entries the list does not grow.
        If m_strRecentFiles.Length < 10 Then ReDim Preserve m_strRecentFiles(m_strRecentFiles.Length)
        ' The outer loop runs only once because of Exit For: one pass of SwapStr over every
        ' adjacent pair from the end down to 1, then the new file goes into slot 0.
        For i = 0 To m_strRecentFiles.Length - 1
            For j = m_strRecentFiles.Length - 1 To 1 Step -1
                SwapStr(m_strRecentFiles(j - 1), m_strRecentFiles(j))
            Next
            m_strRecentFiles(0) = strNewFile
            objOptions.UpdateRecentFileList()
            Call SaveOptionsGTX()
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Direct access to the inside loop factor with no range check; only
    ''' Tooth_Cut_Loft_Factor_Inside enforces 1 to 2.5.
    ''' </summary>
    <Browsable(False)> Public Property sngFWFactor() As Single
        Get
            Return m_sngFWFactor
        End Get
        Set(ByVal value As Single)
            m_sngFWFactor = value
        End Set
    End Property

    ''' <summary>
    ''' Direct access to the outside loop factor with no range check; only
    ''' Tooth_Cut_Loft_Factor_Outside enforces 1 to 1.5.
    ''' </summary>
    <Browsable(False)> Public Property sngFWFactor2() As Single
        Get
            Return m_sngFWFactor2
        End Get
        Set(ByVal value As Single)
            m_sngFWFactor2 = value
        End Set
    End Property

    ''' <summary>
    ''' The five toolbar visibility flags all start True and are hidden from the grid.
    ''' </summary>
    <Browsable(False)> Public Property blnViewToolbarsView() As Boolean
        Get
            Return m_blnViewToolbarsView
        End Get
        Set(ByVal Value As Boolean)
            m_blnViewToolbarsView = Value
        End Set
    End Property

    <Browsable(False)> Public Property blnViewToolbarsStandardViews() As Boolean
        Get
            Return m_blnViewToolbarsStandardViews
        End Get
        Set(ByVal Value As Boolean)
            m_blnViewToolbarsStandardViews = Value
        End Set
    End Property

    <Browsable(False)> Public Property blnViewToolbarsStandard() As Boolean
        Get
            Return m_blnViewToolbarsStandard
        End Get
        Set(ByVal Value As Boolean)
            m_blnViewToolbarsStandard = Value
        End Set
    End Property

    <Browsable(False)> Public Property blnViewToolbarsInsert() As Boolean
        Get
            Return m_blnViewToolbarsInsert
        End Get
        Set(ByVal Value As Boolean)
            m_blnViewToolbarsInsert = Value
        End Set
    End Property

    <Browsable(False)> Public Property blnViewToolbarsSimulation() As Boolean
        Get
            Return m_blnViewToolbarsSimulation
        End Get
        Set(ByVal Value As Boolean)
            m_blnViewToolbarsSimulation = Value
        End Set
    End Property

    ''' <summary>
    ''' Always returns the fixed text "OptionsName"; assigned values are discarded.
    ''' </summary>
    <Browsable(False)> Public Property [Name]() As String
        Get
            Return ("OptionsName")
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Values are not contiguous and Primary (3) is listed after Figure_30, so members must be
    ''' matched by number, not by position; 98 and 99 are the two Invalid values.
    ''' </summary>
    Enum PlanetMode
        None = 0
        Figure_1 = 1
        Figure_2 = 2
        Figure_5 = 5
        Figure_6 = 6
        Figure_7 = 7
        Figure_8 = 8
        Figure_9 = 9
        Figure_10 = 10
        Figure_11 = 11
        Figure_12 = 12
        Figure_30 = 30
        Primary = 3
        Worm_Drive = 40
        Worm_Drive_Linked = 41
        Invalid = 98
        Invalid_30 = 99
    End Enum

    ''' <summary>
    ''' Fixed (0) is the value of PlanetMode.None: with no planet mode the planets do not revolve.
    ''' </summary>
    Enum PlanetPosition
        Fixed = 0
    End Enum

    ''' <summary>
    ''' Each member takes its number from System.Drawing.Drawing2D.SmoothingMode, which lets
    ''' Image_Quality hand the value straight to a Graphics object.
    ''' </summary>
    Enum Smoothing
        HighSpeed = System.Drawing.Drawing2D.SmoothingMode.HighSpeed
        HighQuality = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        AntiAlias = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
    End Enum

    ''' <summary>
    ''' Sets the part template path that Template_File_for_Component shows read-only.
    ''' </summary>
    <Browsable(False)> Public Property strTemplateFilePart() As String
        Get
            Return m_strTemplateFilePart
        End Get
        Set(ByVal value As String)
            m_strTemplateFilePart = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the assembly template path that Template_File_for_Assembly shows read-only.
    ''' </summary>
    <Browsable(False)> Public Property strTemplateFileAssembly() As String
        Get
            Return m_strTemplateFileAssembly
        End Get
        Set(ByVal value As String)
            m_strTemplateFileAssembly = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_strDefaultYGI, which starts as an empty string.
    ''' </summary>
    <Browsable(False)> Public Property strDefaultYGI() As String
        Get
            Return m_strDefaultYGI
        End Get
        Set(ByVal value As String)
            m_strDefaultYGI = value
        End Set
    End Property

    <Browsable(False)> Public Property intGTQWidth() As Integer
        Get
            Return m_intGTQWidth
        End Get
        Set(ByVal value As Integer)
            m_intGTQWidth = value
        End Set
    End Property

    <Browsable(False)> Public Property intGTQHeight() As Integer
        Get
            Return m_intGTQHeight
        End Get
        Set(ByVal value As Integer)
            m_intGTQHeight = value
        End Set
    End Property


    ''' <summary>
    ''' Always reads 0, and assigned values are discarded; sngY behaves the same way.
    ''' </summary>
    <Browsable(False)> Public Property sngX() As Single
        Get
            Return 0
        End Get
        Set(ByVal value As Single)

        End Set
    End Property

    <Browsable(False)> Public Property sngY() As Single
        Get
            Return 0
        End Get
        Set(ByVal value As Single)

        End Set
    End Property

    Private m_enmDecimalPlaces As enmDecimalPlaces
    ''' <summary>
    ''' The numbers do not equal the offset in the names: Normal is 0, Minus_2 is 1, Minus_1 is 2,
    ''' and Plus_1 to Plus_5 run from 3 to 7.
    ''' </summary>
    Public Enum enmDecimalPlaces
        Normal = 0
        Minus_2 = 1
        Minus_1 = 2
        Plus_1 = 3
        Plus_2 = 4
        Plus_3 = 5
        Plus_4 = 6
        Plus_5 = 7
    End Enum

    <Category("GearTeq Settings"), Description("Determines the number of decimal places from normal.")>
    Public Property Decimal_Places() As enmDecimalPlaces
        Get
            Return m_enmDecimalPlaces
        End Get
        Set(ByVal value As enmDecimalPlaces)
            m_enmDecimalPlaces = value
        End Set
    End Property

    ''' <summary>
    ''' Fields declared this far down are still initialized at construction, like those at the top
    ''' of the class.
    ''' </summary>
    Private m_enmMouseWheelDirection As MouseWheelDirection = Options.MouseWheelDirection.Normal
    Private m_strRecentFiles() As String
    Private m_enmToothCreation As enmToothCreation = enmToothCreation.With_Splines
    Private m_blnCreateWormGearWithAdvancedTooth As Boolean = True
    Private m_blnSplineExpandDataSheet As Boolean = False
    Private m_strDefaultYGI As String = ""
    Private m_strFont As String = "Arial"

    ''' <summary>
    ''' NonSerialized, so the language object is left out of the stored data.
    ''' </summary>
    <NonSerialized()> Private m_objLanguageGTX As LanguageGTX = New LanguageGTX()

    ''' <summary>
    ''' Ten Double slots, indexes 0 to 9, all starting at 0.
    ''' </summary>
    Private m_dblStream(9) As Double

    ''' <summary>
    ''' Fifteen slots, indexes 0 to 14; the defaults are True for slots 0, 2, 7, 8, 9 and 10 and
    ''' False for the rest. A stored copy keeps its own length, which is why chkEXTmin checks the
    ''' length before reading slot 9.
    ''' </summary>
    Private m_blnStream() As Boolean = {True, False, True, False, False, False, False, True, True, True, True, False, False, False, False}
    ' 0  ShowParabolic
    ' 1  ShowMinimumToothThickness
    ' 2  Tether Graphics Form
    ' 4  BasicDXF
    ' 5  ComputeTeeth
    ' 6  ShowOverUnderPins
    ' 7  chkINTmin
    ' 8  chkINTmax
    ' 9  chkEXTmin
    ' 10 chkEXTmax

    Private m_intStream(9) As Short
    ' 0  maximum number of teeth
    ' 1  CurrentLanguage

    Private m_SWVersion As SWVersion = SWVersion.Last_Session
    ''' <summary>
    ''' Left out of the stored data; starts at None for a newly constructed object.
    ''' </summary>
    <NonSerialized()> Private m_PlanetMode As PlanetMode = PlanetMode.None
    ''' <summary>
    ''' Not stored; it starts True for a newly constructed object, and CAD_Version's setter sets it
    ''' True again.
    ''' </summary>
    <NonSerialized()> Private m_blnResetWhichCadVersion As Boolean = True

End Class
