Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports GearTrax.OrderedPropertyGrid
Imports System.ComponentModel


Partial Public Class Sprocket
    Inherits HubBore


#Region "    New sprocket design properties"

    ''' <summary>
    ''' Hidden from the property grid, so the grid does not read it for display. Reading it rewrites
    ''' the stored widths and may show a message.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSprocketWidth() As Double
        Get
            ' Each branch fills elements 1, 2 and 3 for one, two and three strands, and wider
            ' chains get narrower teeth as strands are added. For example, ANSI 40 goes 0.284,
            ' 0.275 and 0.256 inch.
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    ' Table widths are written in inches and multiplied by Inch, so a changed or
                    ' added entry must also be given in inches.
                    m_dblSprocketWidth(1) = 0.11 * Inch
                    ' Element numbers match strand counts, so no branch in this getter writes
                    ' element 0 of the array. Each table fills only elements 1, 2 and 3, and the
                    ' return line picks one of them by intMultiStrandFactor.
                    m_dblSprocketWidth(2) = 0.106 * Inch
                    m_dblSprocketWidth(3) = 0.096 * Inch
                ' ANSI 35 uses 0.169, 0.163 and 0.15 inch. The second and third values are about
                ' 96% and 89% of the first (0.163 / 0.169 ≈ 0.964, 0.15 / 0.169 ≈ 0.888), close to
                ' the steps the larger ANSI sizes follow.
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblSprocketWidth(1) = 0.169 * Inch
                    m_dblSprocketWidth(2) = 0.163 * Inch
                    m_dblSprocketWidth(3) = 0.15 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    ' ANSI 41 and the 0.084 and 0.110 variants of ANSI 40 keep one width for every
                    ' strand count.
                    m_dblSprocketWidth(1) = 0.226 * Inch
                    m_dblSprocketWidth(2) = 0.226 * Inch
                    m_dblSprocketWidth(3) = 0.226 * Inch
                ' The three ANSI 40 values are copied unchanged into the 2040 and 2042
                ' double-pitch cases. Its single-strand value is also copied into
                ' Non_standard_425, 428 and 525. A change here leaves those cases on the old
                ' number until each copy is edited too.
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = 0.275 * Inch
                    m_dblSprocketWidth(3) = 0.256 * Inch
                ' The 0.084 and 0.110 variants are separate enum members, not a strand option, so
                ' choosing one replaces the whole ANSI 40 table. For example, three strands then
                ' give 0.084 * Inch instead of 0.256 * Inch.
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    m_dblSprocketWidth(1) = 0.084 * Inch
                    m_dblSprocketWidth(2) = 0.084 * Inch
                    m_dblSprocketWidth(3) = 0.084 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblSprocketWidth(1) = 0.11 * Inch
                    m_dblSprocketWidth(2) = 0.11 * Inch
                    m_dblSprocketWidth(3) = 0.11 * Inch
                ' ANSI 50 steps down by 0.011 inch and then by 0.022 inch more (0.343, 0.332,
                ' 0.31). Its three widths are repeated for 2050 and 2052, and its single-strand
                ' value for Non_standard_530 and 630.
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = 0.332 * Inch
                    m_dblSprocketWidth(3) = 0.31 * Inch
                ' The ANSI 60 widths are repeated unchanged in the 2060 and 2062 double-pitch
                ' cases below, so the three places must be kept in step.
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblSprocketWidth(1) = 0.459 * Inch
                    m_dblSprocketWidth(2) = 0.444 * Inch
                    m_dblSprocketWidth(3) = 0.418 * Inch
                ' For ANSI 80, 0.556 / 0.575 ≈ 0.967 and 0.526 / 0.575 ≈ 0.915. These are near the
                ' ratios of about 97% and 90% to 92% seen in the other ANSI rows, which gives a
                ' quick check when typing in a new row.
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblSprocketWidth(1) = 0.575 * Inch
                    m_dblSprocketWidth(2) = 0.556 * Inch
                    m_dblSprocketWidth(3) = 0.526 * Inch
                ' The ANSI 100 widths are copied again into the 2100 and 2102 double-pitch cases
                ' further down.
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblSprocketWidth(1) = 0.692 * Inch
                    m_dblSprocketWidth(2) = 0.669 * Inch
                    m_dblSprocketWidth(3) = 0.633 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch
                ' ANSI 140 stores the same three widths as ANSI 120 (0.924, 0.894 and 0.848 inch).
                ' Switching between these two chain numbers therefore does not change the value
                ' this property returns.
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch
                ' ANSI 160, 180, 200 and 240 finish the single-pitch table. None of them has a
                ' double-pitch case below, because the largest double-pitch pair reuses the ANSI
                ' 120 widths.
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblSprocketWidth(1) = 1.156 * Inch
                    m_dblSprocketWidth(2) = 1.119 * Inch
                    m_dblSprocketWidth(3) = 1.063 * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_dblSprocketWidth(1) = 1.302 * Inch
                    m_dblSprocketWidth(2) = 1.259 * Inch
                    m_dblSprocketWidth(3) = 1.198 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblSprocketWidth(1) = 1.389 * Inch
                    m_dblSprocketWidth(2) = 1.344 * Inch
                    m_dblSprocketWidth(3) = 1.278 * Inch
                ' ANSI 240 is the widest table entry. One strand returns 1.738 * Inch and three
                ' strands return 1.602 * Inch, which is 0.136 inch narrower.
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblSprocketWidth(1) = 1.738 * Inch
                    m_dblSprocketWidth(2) = 1.682 * Inch
                    m_dblSprocketWidth(3) = 1.602 * Inch

                ' Each double-pitch chain reuses the widths of a single-pitch ANSI chain: 2040 and
                ' 2042 match ANSI 40, 2050 and 2052 match ANSI 50, and so on up to 2120 and 2122
                ' matching ANSI 120.
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    ' These double-pitch widths are hard-coded copies. Select Case in Visual Basic
                    ' never falls through to another Case, so a double-pitch branch cannot borrow
                    ' the values of the ANSI branch it mirrors.
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = 0.275 * Inch
                    m_dblSprocketWidth(3) = 0.256 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = 0.275 * Inch
                    m_dblSprocketWidth(3) = 0.256 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = 0.332 * Inch
                    m_dblSprocketWidth(3) = 0.31 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = 0.332 * Inch
                    m_dblSprocketWidth(3) = 0.31 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.459 * Inch
                    m_dblSprocketWidth(2) = 0.444 * Inch
                    m_dblSprocketWidth(3) = 0.418 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.459 * Inch
                    m_dblSprocketWidth(2) = 0.444 * Inch
                    m_dblSprocketWidth(3) = 0.418 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.575 * Inch
                    m_dblSprocketWidth(2) = 0.556 * Inch
                    m_dblSprocketWidth(3) = 0.526 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.575 * Inch
                    m_dblSprocketWidth(2) = 0.556 * Inch
                    m_dblSprocketWidth(3) = 0.526 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.692 * Inch
                    m_dblSprocketWidth(2) = 0.669 * Inch
                    m_dblSprocketWidth(3) = 0.633 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.692 * Inch
                    m_dblSprocketWidth(2) = 0.669 * Inch
                    m_dblSprocketWidth(3) = 0.633 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch

                ' Select Case takes the first matching Case, so order matters here.
                ' Special_geometry_ASA, and any value of 44 or less not matched by a named case
                ' above, skip all assignments and keep the widths already stored. This is how
                ' user-defined tooth widths survive. Moving the Is <= 44 test higher would swallow
                ' the ANSI cases above it, and a named case below whose value is 44 or less can
                ' never be reached.
                Case ChainNumber.Special_geometry_ASA
                    'User define pitch, tooth width and contact depth.
                Case Is <= 44
                    'User define pitch, tooth width and contact depth.
                Case ChainNumber.DIN_03_8187_1
                    ' DIN 8187-1 widths scale with T instead of coming from a fixed table: 93%,
                    ' 91% and 88% for one, two and three strands. With T = 10 that gives 9.3, 9.1
                    ' and 8.8.
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                ' Unlike the ANSI rows, these results follow T as it stands at the moment of each
                ' read. Changing T and reading the property again rescales all three elements; for
                ' example, T = 8 with two strands returns 7.28.
                Case ChainNumber.DIN_04_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_05B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_06B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88

                ' Each DIN case repeats the same three multipliers rather than sharing one
                ' combined Case list. Changing 0.93, 0.91 or 0.88 therefore means editing every
                ' DIN branch, from DIN_03 through DIN_72B, to keep them consistent.
                Case ChainNumber.DIN_081_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_082_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_083_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_084_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_085_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_08B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88


                ' For the B-series sizes from 10B to 72B, the width depends only on T and not on
                ' the enum member. Two sizes with equal T get equal widths, and a wrong T shows up
                ' directly as a wrong tooth width.
                Case ChainNumber.DIN_10B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_12B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_16B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_20B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_24B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_28B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_32B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_40B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_48B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_56B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_64B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_72B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    ' ASME B29 widths use 95% of T whatever the strand count, so T = 12 gives 11.4
                    ' in every element.
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                ' The nine B29.15M 2915 members keep the ASME rule of 95% of T for every strand
                ' count. Here they differ only by name, so their widths differ only through T.
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                ' The bicycle chain with derailleur uses 0.11 inch. This is the single-strand
                ' value of ANSI 25 and also the value of the 0.110 variant of ANSI 40.
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblSprocketWidth(1) = 0.11 * Inch
                    ' Non-standard chains have a single width. Elements 2 and 3 copy element 1, so
                    ' any strand count returns the same value.
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                ' Without a derailleur the width is 0.084 inch, which matches the 0.084 variant of
                ' ANSI 40.
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    m_dblSprocketWidth(1) = 0.084 * Inch
                    ' Element 1 must be assigned before these copies are made. If the copies were
                    ' moved above that assignment, they would take the width left over from the
                    ' previous chain type instead of the new one.
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_219
                    m_dblSprocketWidth(1) = 0.16799999999999998 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                ' Non_standard_420 and 520 both use 0.227 inch. That is one thousandth of an inch
                ' wider than the ANSI 41 value of 0.226.
                Case ChainNumber.Non_standard_420
                    m_dblSprocketWidth(1) = 0.227 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                ' Non_standard_425, 428 and 525 all use 0.284 inch, the ANSI 40 single-strand
                ' width. Unlike ANSI 40 they do not narrow for more strands, so three strands give
                ' 0.284 * Inch rather than 0.256 * Inch.
                Case ChainNumber.Non_standard_425
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_428
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_520
                    m_dblSprocketWidth(1) = 0.227 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_525
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                ' Non_standard_530 and 630 take 0.343 inch, the ANSI 50 single-strand width. As
                ' with the other non-standard rows, this width is held for every strand count.
                Case ChainNumber.Non_standard_530
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_630
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)

                ' Only values above 44 that no named case lists reach this branch, because any
                ' value of 44 or less is caught earlier by the range test. A new chain number
                ' above 44 therefore needs its own Case, or every read shows this message.
                Case Else
                    ' The message box is modal and appears on every read with an unmatched chain
                    ' type. Nothing is assigned, so the widths left from the previous chain type
                    ' are returned.
                    MsgBox("Chain type not found.", MsgBoxStyle.Critical)
            End Select
            ' Only elements 1 to 3 are written here, so intMultiStrandFactor is expected to be 1,
            ' 2 or 3. Every read of this property overwrites the stored widths for a listed chain
            ' type, so a width set elsewhere for that type is replaced on the next read.
            Return m_dblSprocketWidth(intMultiStrandFactor)
        End Get
    End Property

#End Region

End Class
