''' <summary>
''' Declares the enumerations shared across the program: CAD units and orientation, part and
''' component kinds, file types, belt pitches, materials, create-in-CAD choices, screen colors,
''' toolbar buttons and resize handles. A member without an explicit value takes the previous value
''' plus one, so inserting a member mid-list renumbers every later member. Several enums set
''' explicit values with gaps, and some have no member for zero, so code that casts or stores these
''' values depends on the numbers, not on positions.
''' </summary>
Public Enum CadUnits As Integer
    ciMM = 0
    ciCM
    ciM
    ciIN
    ciFT
    ''' <summary>
    ''' Implicitly numbered, so ciFtIn is 5.
    ''' </summary>
    ciFtIn
End Enum
Public Enum eOrientation As Integer
    Flat_Horizontal = 0
    Flat_Vertical
    Horizontal
    Vertical
End Enum
Public Enum TextAlignment As Integer
    Left = 0
    Center
    Right
End Enum
Public Enum eLayer As Integer
    Blue = 0
    Green
    Red
End Enum
Public Enum Part As Integer
    Spur = 0
    Bevel
    Sprocket
    GearBelt
    VBelt
    Worm
    SplineExternal
    SplineInternal
    PlanetCarrier
End Enum
Public Enum ciUnits As Integer
    Inches
    ''' <summary>
    ''' Inches is 0 and Metric is 1, since no values are written.
    ''' </summary>
    Metric
End Enum
Public Enum FileType As Integer
    Text = 0
    Excel
    DXF
    DXF_Simple
    CSV
End Enum
''' <summary>
''' The numbering differs from FileType: Excel is 0 here but 1 there, Text is 1 here but 0 there,
''' and CSV is 2 here but 4 there, so casting one type to the other changes the meaning.
''' </summary>
Public Enum DataFileType As Integer
    Excel = 0
    Text
    CSV
End Enum
Public Enum BeltPitch As Integer
    ''' <summary>
    ''' No member has the value 0, which is what an uninitialized BeltPitch holds. The members come
    ''' in tens-based groups: XL to XH are 1 to 6, HTS 11 and 12, HTD 20 to 23, the T forms 30 to
    ''' 37, PowerGrip GT 40 to 45, PolyChain GT 50 and 51.
    ''' </summary>
    [XL_Pitch_0_200in] = 1
    [MXL_Pitch_0_080in]
    [XXL_Pitch_0_0816in]
    [L_Pitch_0_375in]
    [H_Pitch_0_500in]
    [XH_Pitch_0_875in]
    [HTS_8mm] = 11
    [HTS_14mm]
    [HTD_3mm] = 20
    [HTD_5mm]
    [HTD_8mm]
    [HTD_14mm]
    [T_2_5_Form_SE_DIN_7721] = 30
    [T_5_Form_SE_DIN_7721]
    [T_10_Form_SE_DIN_7721]
    [T_20_Form_SE_DIN_7721]
    [T_2_5_Form_N_DIN_7721]
    [T_5_Form_N_DIN_7721]
    [T_10_Form_N_DIN_7721]
    [T_20_Form_N_DIN_7721]
    [Gates_PowerGrip_GT_2mm] = 40
    [Gates_PowerGrip_GT_3mm]
    [Gates_PowerGrip_GT_5mm]
    [Gates_PowerGrip_GT_8mm]
    [Gates_PowerGrip_GT_14mm]
    [Gates_PowerGrip_GT_20mm]
    [Gates_PolyChain_GT_8mm] = 50
    [Gates_PolyChain_GT_14mm]
End Enum
Public Enum MateType
    None = 0
    Gear
    Shaft
    Belt_or_Chain
    Bore
    ''' <summary>
    ''' After Bore (4), the values jump to 11 and 12 for the two sides of a joined part.
    ''' </summary>
    Joined_Part_Side_1 = 11
    Joined_Part_Side_2 = 12
End Enum
Public Enum MathType
    Plus = 0
    Minus
    Multiply
    Divide
End Enum
Public Enum Languages As Integer
    ENG = 0
    CHI
    CZE
    ENG_1
    ENG_2
    FRA
    GER
    ITA
    JAP
    KOR
    POL
    POR
    RUS
    SPA
    TUR
    OTHER
End Enum
Public Enum eCodedType As Integer
    CompanyName = 0
    Email
    SerialNumber
    RegType
End Enum
Public Enum SpurCreateInCAD As Integer
    Both_models_and_assembly = 0
    Both_models_only
    Pinion_only
    Gear_only
    Pinion_Tooth_Entities
    Gear_Tooth_Entities
End Enum
Public Enum CycloidalCreation As Integer
    Models_and_Assembly = 0
    Lobe_Model
    Pin_Model
    Lobe_Model_External
    Lobe_Model_Internal
End Enum
Public Enum LobesElliptical As Integer
    ''' <summary>
    ''' Single_ is 1 and Double_ is 2; zero has no name.
    ''' </summary>
    Single_ = 1
    Double_
End Enum
Public Enum EllipticalCreation As Integer
    Models_and_Assembly = 0
    Gear
End Enum
Public Enum enmMaterial As Integer
    Aluminum_6061 = 1
    Acetal_Homopolymer = 2
    Bronze_Ampco18 = 10
    G10 = 11
    Cast_Iron = 20
    Ultem_1000 = 21
    Nylon_66_20pgff = 30
    Rubber_RTR1219 = 31
    Phenolic = 40
    ''' <summary>
    ''' From 51 the steels count upward: Steel_1141 is 52, Steel_1141_Hard_Teeth 53,
    ''' Steel_1141_Pre_HT 54, Steel_4140 55, Steel_8620 56, Steel_8620_Case_Hardened 57. The
    ''' explicit 58 on Stainless_303 continues that run, and Stainless_17_4_PH ends at 61.
    ''' </summary>
    Steel_1045 = 51
    Steel_1141
    Steel_1141_Hard_Teeth
    Steel_1141_Pre_HT
    Steel_4140
    Steel_8620
    Steel_8620_Case_Hardened
    Stainless_303 = 58
    Stainless_304
    Stainless_316
    Stainless_17_4_PH
    ''' <summary>
    ''' No material has 0, so an unset enmMaterial matches no member.
    ''' </summary>
    Other = 101
End Enum
Public Enum PinionGearBoth
    Neither = 0
    Pinion
    Gear
    Both
    Sun_Gear
    Planet_1
    Planet_2
    Ring_Gear
End Enum
Public Enum MaterialCondition As Integer
    Maximum_Material_Condition = 0
    Minimum_Material_Condition
    Average_Material_Condition
End Enum
Public Enum LoadingType As Integer
    Loading_at_Tip = 0
    Loading_at_HPSTC
End Enum
Public Enum ToothProfileModification As Integer
    None = 0
    Linear
    Parabolic
End Enum
Public Enum ColorOptions As Integer
    GearTrax_Frame = 0
    Main_Screen
    Graphic_Screen
    Mouse_Over_Controls
    Textbox
    Textbox_Readonly
    Textbox_Border
    Base_Line
    Pitch_Line
    Component_1
    Component_2
End Enum
Public Enum KC_Types As Integer
    TextBox = 0
    CheckBox
    ListBox
    Label
End Enum
Public Enum ToolBarButtonsKC As Integer
    Front = 0
    Back
    Right
    Left
    Top
    Isometric
    Zoom_Normal_to_Cutter
    Zoom_to_Transverse_View
    Zoom_to_Fit
    Zoom_Area
    Zoom_In_Out
    Rotate_the_View
    Pan
    Drive
    Vertical_Orientation
    Horizontal_Orientation
    Pause
    Step_Back
    Play_Reverse
    Play_Foward
    Step_Forward
End Enum
Public Enum HelixDirection As Integer
    Right_Hand = 0
    Left_Hand
End Enum
Public Enum KeywayPos As Integer
    On_Tooth_Center = 0
    On_Space_Center
End Enum
Public Enum SplineCreateInCAD As Integer
    Both_models_and_assembly = 0
    Both_models_only
    Internal_only
    External_only
    Internal_tooth_entities
    External_tooth_entities
End Enum
Public Enum HexulobularSocketNo As Integer
    ''' <summary>
    ''' Member names are socket numbers, but the values are positions: for example, _20 is 4 and
    ''' _100 is 15.
    ''' </summary>
    [_6] = 0
    [_8]
    [_10]
    [_15]
    [_20]
    [_25]
    [_30]
    [_40]
    [_45]
    [_50]
    [_55]
    [_60]
    [_70]
    [_80]
    [_90]
    [_100]
End Enum
Public Enum BevelCreateInCAD As Integer
    Both_models_and_assembly = 0
    Both_models_only
    Pinion_only
    Gear_only
    Pinion_Tooth_Cut_on_Active_Part
    Gear_Tooth_Cut_on_Active_Part
End Enum
Public Enum SprocketCreateInCAD As Integer
    Sprocket_Model = 0
    Sprocket_Tooth_Entities = 1
End Enum

Public Enum ComponentActiveType As Integer
    ''' <summary>
    ''' Runs from 1 (ComponentActive) to 8 (Assembly). Other is listed last but is 0, so it is the
    ''' default value.
    ''' </summary>
    ComponentActive = 1
    AnnotationSelectorActive
    Options
    Registration
    PlanetCarrier
    Position
    AssyPosition
    Assembly
    Other = 0
End Enum

Public Enum SpurGearMode As Integer
    External_Set = 0
    Internal_Set
    Rack_and_Pinion
    Face_Gear_Set
End Enum
Public Enum FontOptions As Integer
    Typical_Label = 0
    Column_Label
    Text_Box
End Enum
Public Enum MateType_SE As Integer
    Coaxial = 0
    Distance
End Enum
Public Enum ResizeGTX As Integer
    Nope = 0
    Drag
    ''' <summary>
    ''' Nope is 0 and Drag is 1; the compass handles run clockwise from NW (2) to W (9).
    ''' </summary>
    NW
    N
    NE
    E
    SE
    S
    SW
    W
End Enum

''' <summary>
''' The component screens in tab order (tabGearTraxSelectedIndex), as Form1.SwitchComponentScreen
''' takes them.
''' </summary>
Public Enum ComponentType As Short
    ''' <summary>
    ''' Values 0 to 8 line up with GearTraxObjects.Enum_Object. Part agrees only from 0 to 6: at 7,
    ''' Part has SplineInternal while this enum has CycloidalSet.
    ''' </summary>
    Spur = 0
    Bevel
    Sprocket
    GearBelt
    BeltPulley
    WormGearSet
    SplineExternal
    CycloidalSet
    Elliptical
End Enum

Public Class GearTraxObjects
    ''' <summary>
    ''' The screens in tab order; the value is the tabGearTraxSelectedIndex of the screen.
    ''' </summary>
    Public Enum Enum_Object
        Spur_Gear = 0
        Bevel_Gear
        Sprocket
        Gear_Belt
        Belt_Pulleys
        Worm_Gear
        Splines
        Cycloidal
        Elliptical
        ''' <summary>
        ''' Options (9) has no counterpart in ComponentType, which stops at Elliptical (8).
        ''' </summary>
        Options
    End Enum
End Class
