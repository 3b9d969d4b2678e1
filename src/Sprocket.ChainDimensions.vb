' Supplies chain-dependent sprocket dimensions as properties hidden from property grids by
' Browsable(False). Chain_Number selects either fixed table values scaled by Inch or formulas
' built from chain pitch, roller diameter, sprocket width and tooth count. The g and h1 getters
' write their results into slots 0 and 1 of m_dblStream before returning them, and h1's leaf-chain
' and fallback formulas read g, so reading h1 also refreshes slot 0. dblDpf feeds dblDr, which
' feeds dblDb, while dblCp and dblRp feed the flank construction in dblWfmax, which caps dblWf.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Windows.Forms

Partial Public Class Sprocket
    Inherits HubBore


    ''' <summary>
    ''' h1 is recomputed for the current chain on every read and stored in m_dblStream(1). A value
    ''' given to the setter survives a read only for Special_geometry_ASA, whose case is empty and
    ''' leaves the slot untouched. Every other chain, including the Case Else fallback, overwrites
    ''' the slot.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property h1() As Double
        Get
            Select Case Chain_Number
                Case ChainNumber.Special_geometry_ASA
                ' Standard roller chains use fixed heights that grow with the chain number, from
                ' 0.125 Inch for ANSI 25 up to 1.5 Inch for ANSI 240.
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    m_dblStream(1) = 0.125 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblStream(1) = 0.1875 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    m_dblStream(1) = 0.25 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblStream(1) = 0.25 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    ' For these two ANSI 40 variants, h1 is half the gap between OD and
                    ' dblPitchDiameter, which is the radial distance between the two circles. With
                    ' OD 3.0 and pitch diameter 2.8 it is 0.1, so changing either input changes h1
                    ' on the next read.
                    m_dblStream(1) = (OD - dblPitchDiameter) / 2
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblStream(1) = (OD - dblPitchDiameter) / 2
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblStream(1) = 0.3125 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblStream(1) = 0.375 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblStream(1) = 0.5 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblStream(1) = 0.625 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblStream(1) = 0.75 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblStream(1) = 0.875 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblStream(1) = 1 * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_dblStream(1) = 1.125 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblStream(1) = 1.25 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblStream(1) = 1.5 * Inch
                ' Double-pitch entries repeat the value of the matching single-pitch number: 2040
                ' and 2042 match 40, 2050 and 2052 match 50, and so on up to 2120 and 2122 at 0.75
                ' Inch.
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    m_dblStream(1) = 0.25 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblStream(1) = 0.25 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblStream(1) = 0.3125 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblStream(1) = 0.3125 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblStream(1) = 0.375 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblStream(1) = 0.375 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblStream(1) = 0.5 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblStream(1) = 0.5 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblStream(1) = 0.625 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblStream(1) = 0.625 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    m_dblStream(1) = 0.75 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblStream(1) = 0.75 * Inch

                    ' #Region "DIN 8192 Leaf Chains, Single & Double Pitch"

                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    ' Leaf chains scale h1 from g by the fixed factor 3.732, and g here is 0.12 ×
                    ' dblSprocketWidth capped at 0.38 Inch. A 2 Inch wide sprocket gives g = 0.24
                    ' Inch and h1 ≈ 0.896 Inch. Any width above about 3.17 Inch hits the cap, so
                    ' h1 stays at ≈ 1.418 Inch.
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblStream(1) = g * 3.732
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblStream(1) = g * 3.732

                    '  #End Region

                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    ' Both bicycle entries share one fixed height that does not depend on pitch or
                    ' g.
                    m_dblStream(1) = 0.175 * Inch
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblStream(1) = 0.175 * Inch

                Case Else

                    ' Fallback for every unlisted chain: h1 = g / tan(θ/2), where cos θ = (pitch −
                    ' g)/pitch. Because g falls back to 0.1 × pitch, θ ≈ 0.451 rad and h1 ≈ 0.436
                    ' × pitch, so a 1 Inch pitch gives about 0.436 Inch. For DIN_082_8187_1, g is
                    ' 0.075 × pitch, which gives θ ≈ 0.390 rad and h1 ≈ 0.380 × pitch.
                    m_dblStream(1) = g / System.Math.Tan(Formulas.ArcCos((dblChainPitch - g) / dblChainPitch) / 2)

            End Select
            ' The slot is returned rather than a local, so for Special_geometry_ASA the value last
            ' set (or left by an earlier chain) is what comes back.
            Return m_dblStream(1)
        End Get
        Set(ByVal value As Double)
            m_dblStream(1) = value
        End Set
    End Property

    ''' <summary>
    ''' Only the nine ASME B29.15M leaf-chain numbers have a Umax. Every other chain, including the
    ''' B29.10M leaf chains and Special_geometry_ASA, returns 0.0, so 0 marks chains without a
    ''' value.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
   Public ReadOnly Property Umax() As Double
        Get
            Select Case Chain_Number

                #Region "DIN 8192 Leaf Chains, Single & Double Pitch"

                ' Values step up in groups: _10 and _20 give 1.18, _30 and _40 give 1.31, _50
                ' through _80 give 1.56, and _90 gives 2.06 Inch.
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    Return 1.18 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    Return 1.18 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    Return 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    Return 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    Return 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    Return 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    Return 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    Return 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    Return 2.06 * Inch

                    #End Region


                Case Else
                    Return 0.0
            End Select
        End Get
    End Property
    ' ----------------------------------------
    <System.ComponentModel.Browsable(False)> _
   Public Property g() As Double
        Get
            ' g follows the same pattern as h1 but uses slot 0: it is recomputed per chain on
            ' every read, and a set value survives only for Special_geometry_ASA. For the fixed
            ' ANSI roller entries other than the 0_084 and 0_110 variants, g is exactly one
            ' quarter of the matching h1, for example 0.0625 against 0.25 Inch for ANSI 40.
            Select Case Chain_Number
                Case ChainNumber.Special_geometry_ASA
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    m_dblStream(0) = 0.03125 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblStream(0) = 0.046875 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    m_dblStream(0) = 0.0625 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblStream(0) = 0.0625 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    ' The 0_084 and 0_110 variants use much smaller fixed values (0.018 and 0.024
                    ' Inch) than the 0.0625 Inch of plain ANSI 40. Their h1 comes from OD rather
                    ' than from g.
                    m_dblStream(0) = 0.018 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblStream(0) = 0.024 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblStream(0) = 0.078125 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblStream(0) = 0.09375 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblStream(0) = 0.125 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblStream(0) = 0.15625 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblStream(0) = 0.1875 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblStream(0) = 0.21875 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblStream(0) = 0.25 * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_dblStream(0) = 0.28125 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblStream(0) = 0.3125 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblStream(0) = 0.375 * Inch
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    m_dblStream(0) = 0.0625 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblStream(0) = 0.0625 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblStream(0) = 0.078125 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblStream(0) = 0.078125 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblStream(0) = 0.09375 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblStream(0) = 0.09375 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblStream(0) = 0.125 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblStream(0) = 0.125 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblStream(0) = 0.15625 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblStream(0) = 0.15625 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    m_dblStream(0) = 0.1875 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblStream(0) = 0.1875 * Inch

                    ' #Region "DIN 8192 Leaf Chains, Single & Double Pitch"
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    ' Leaf chains derive g from the sprocket width and clamp it to 0.38 Inch.
                    ' Widths up to about 3.17 Inch stay proportional, so a 1 Inch width gives 0.12
                    ' Inch. Every leaf-chain case repeats this same two-step rule.
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                    ' #End Region

                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    m_dblStream(0) = 0.03125 * Inch
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblStream(0) = 0.03125 * Inch

                Case Else
                    ' The test reads the m_intChainNumber field, not the Chain_Number property
                    ' used by the Select. DIN_082_8187_1 takes 0.075 × pitch and every other
                    ' unlisted chain takes 0.1 × pitch, so a 0.5 Inch pitch gives 0.0375 or 0.05
                    ' Inch.
                    If Not m_intChainNumber = Sprocket.ChainNumber.DIN_082_8187_1 Then
                        m_dblStream(0) = 0.1 * dblChainPitch
                    Else
                        m_dblStream(0) = 0.075 * dblChainPitch
                    End If

            End Select
            Return m_dblStream(0)
        End Get
        Set(ByVal value As Double)
            m_dblStream(0) = value
        End Set
    End Property

    ' ----------------------------------------------------------------------------
    ' return the maximum Roller diameter.  If there is size to size, use max diameter
    ' ----------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property E() As Double
        Get
            ' E is 1.3025 × roller diameter plus 0.0015 Inch. ANSI 41 ignores dblRollerDiameter
            ' and uses a fixed 0.312 Inch roller, giving 1.3025 × 0.312 + 0.0015 ≈ 0.4079 Inch.
            ' dblSeatRadius and M make the same ANSI 41 substitution.
            If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 1.3025 * (0.312 * Inch) + 0.0015 * Inch
            Else
                Return 1.3025 * dblRollerDiameter + 0.0015 * Inch
            End If
        End Get
    End Property

    ' ----------------------------------------------------------------------------
    ' Distance hub extends below pitch circle
    ' ----------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property sOverSizedHubClearance() As Double
        Get
            ' This is a table lookup only, so unlisted chains return 0.0; these include
            ' Special_geometry_ASA and the leaf and bicycle chains. Double-pitch numbers repeat
            ' their single-pitch counterparts, for example 2080 and 80 both give 0.491 Inch, and
            ' ANSI 180 and 200 share 1.0895 Inch.
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    Return 0.188 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    Return 0.23575000000000002 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    Return 0.2595 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    Return 0.335 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    Return 0.39849999999999997 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    Return 0.491 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    Return 0.6105 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    Return 0.7124999999999999 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    Return 0.7775000000000001 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    Return 0.8885000000000001 * Inch
                Case ChainNumber.ANSI_180_Chain
                    Return 1.0895 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    Return 1.0895 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    Return 1.02 * Inch
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    Return 0.335 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    Return 0.335 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    Return 0.39849999999999997 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    Return 0.39849999999999997 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    Return 0.491 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    Return 0.491 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    Return 0.6105 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    Return 0.6105 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    Return 0.7124999999999999 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    Return 0.7124999999999999 * Inch
                Case Else : Return 0.0
            End Select
        End Get
    End Property
    ' ----------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property sSidePlateWidth() As Double
        Get
            ' The table has the same shape as sOverSizedHubClearance: listed chains only, 0.0
            ' otherwise. Each double-pitch number equals its single-pitch counterpart, for example
            ' 2060 and 60 both give 0.7 Inch.
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    Return 0.234 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    Return 0.35 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    Return 0.383 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    Return 0.584 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    Return 0.7 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    Return 0.934 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    Return 1.166 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    Return 1.4 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    Return 1.634 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    Return 1.866 * Inch
                Case ChainNumber.ANSI_180_Chain
                    Return 2 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    Return 2.25 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    Return 2.8 * Inch
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    Return 0.584 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    Return 0.584 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    Return 0.7 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    Return 0.7 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    Return 0.934 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    Return 0.934 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    Return 1.166 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    Return 1.166 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    Return 1.4 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    Return 1.4 * Inch
                Case Else : Return 0.0
            End Select

        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public Property intSeries() As Integer
        Get
            Return m_intSeries
        End Get
        Set(ByVal value As Integer)
            m_intSeries = value
        End Set
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblMidPlane() As Double
        Get
            ' Half of dblSprocketWidthTotal, recomputed on every read so it tracks width changes;
            ' a 1 Inch total width gives 0.5 Inch.
            Return (dblSprocketWidthTotal / 2)
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public Property dblSprocketThickness() As Double
        Get
            Return m_dblSprocketThickness
        End Get
        Set(ByVal Value As Double)
            ' No validation is done, so zero or negative values are stored exactly as given.
            m_dblSprocketThickness = Value
        End Set
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public Property dblCutDepth() As Double
        Get
            Return m_dblCutDepth
        End Get
        Set(ByVal Value As Double)
            m_dblCutDepth = Value
        End Set
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblCp() As Double
        Get
            ' The split depends on the numeric value of the ChainNumber enum: members at or below
            ' 74 use 0.1 × pitch and later ones use 0.125 × pitch. Reordering or inserting enum
            ' members therefore moves chains between the two rules. A 0.5 Inch pitch gives 0.05 or
            ' 0.0625 Inch.
            If (CType(Chain_Number, Integer) <= 74) Then
                Return dblChainPitch * 0.1
            Else
                Return dblChainPitch * 0.125
            End If
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblDr() As Double
        Get
            ' The result is pitch × dblDpf minus one roller diameter. If dblDpf is 6.39, a 0.5
            ' Inch pitch with a 0.312 Inch roller gives 3.196 − 0.312 ≈ 2.884 Inch. Unlike E, this
            ' uses dblRollerDiameter even for ANSI 41.
            Return dblChainPitch * dblDpf - dblRollerDiameter
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblDb() As Double
        Get
            ' dblDb sits a fixed 0.06 Inch below dblDr, so it inherits every dependence of dblDr
            ' on pitch, tooth count and roller diameter.
            Return dblDr - 0.06 * Inch
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblDpf() As Double
        Get
            ' The argument is π divided by the tooth count, for example π/20 for 20 teeth. Because
            ' PI is a Double, the division is floating-point, so zero teeth yields an infinite
            ' argument rather than an exception.
            Return Formulas.Cosecant((PI / intNumberofTeeth))
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblRp() As Double
        Get
            ' Roller radius; dblWfmax offsets its construction points from the pitch circle by
            ' this amount.
            Return dblRollerDiameter * 0.5
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblWf() As Double
        Get
            ' Option Strict Off lets the Double product be stored in this Single without a cast,
            ' so the candidate width keeps only single precision.
            Dim dblWfactual As Single
            If (CType(Chain_Number, Integer) <= 74) Then
                ' The candidate width is 0.01 × pitch × tooth count, so a 0.5 Inch pitch with 20
                ' teeth gives 0.1 Inch.
                dblWfactual = 0.01 * dblChainPitch * intNumberofTeeth
            Else
                dblWfactual = 0.01 * dblChainPitch * intNumberofTeeth
            End If


            ' The result is the smaller of the candidate and dblWfmax, and dblWfmax is recomputed
            ' on each of its two reads. Since dblWfmax is 0.0 for chains outside enum values 67 to
            ' 83, those chains get 0 whenever the candidate is positive.
            If dblWfmax < dblWfactual Then
                Return dblWfmax
            Else
                Return dblWfactual
            End If
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    ' Returns the maximum curvilinear side for transverse profile of tooth
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblWfmax() As Double
        Get
            ' Only ChainNumber values 67 through 83 inclusive get the construction, and all others
            ' return 0.0. Through dblCp's threshold of 74, values 67 to 74 place pointA using 0.1
            ' × pitch and values 75 to 83 use 0.125 × pitch.
            If (CType(Chain_Number, Integer) >= 67) And (CType(Chain_Number, Integer) <= 83) Then
                Dim pointA As PointF
                Dim alpha, theta As Single
                Dim pointB As PointF
                Dim pointC As PointF
                Dim psi As Single
                Dim pointO2 As PointF

                ' pointA lies on the pitch circle of radius dblPitchDiameter/2, at half of dblCp
                ' from the Y axis. Its Y comes from Pythagoras, which gives NaN if dblCp/2 exceeds
                ' the radius.
                pointA.X = dblCp / 2
                pointA.Y = Math.Sqrt((dblPitchDiameter * 0.5) ^ 2 - pointA.X ^ 2)
                ' alpha is pointA's angle measured from the Y axis, since it is the arctangent of
                ' X over Y.
                alpha = Math.Atan(pointA.X / pointA.Y)
                ' theta adds half a tooth angle, π/N, and dblPA scaled by inRad to alpha. It is
                ' then used as a clockwise direction when offsetting pointC.
                theta = alpha + PI / intNumberofTeeth + dblPA * inRad
                pointB.X = (Math.Sin(alpha) * (dblPitchDiameter * 0.5 - dblRp))
                pointB.Y = (Math.Cos(alpha) * (dblPitchDiameter * 0.5 - dblRp))
                ' pointC is pointA moved by the roller radius along the direction (cos theta, −sin
                ' theta).
                pointC.X = (pointA.X + Math.Cos(theta) * dblRp)
                pointC.Y = (pointA.Y - Math.Sin(theta) * dblRp)
                ' psi advances alpha by one full tooth angle, 2π/N, so pointO2 is the
                ' corresponding point on the pitch circle one tooth further round.
                psi = alpha + 2 * PI / intNumberofTeeth
                pointO2.X = (Math.Sin(psi) * (dblPitchDiameter * 0.5))
                pointO2.Y = (Math.Cos(psi) * (dblPitchDiameter * 0.5))

                ' line1slope is the angle of the line from pointC to pointO2, measured clockwise
                ' like theta because the rise is taken as C.Y − O2.Y. Atan keeps it within ±π/2,
                ' and if the two X values coincide the Single division gives infinity and the
                ' angle becomes ±π/2.
                Dim line1slope As Single = Atan((pointC.Y - pointO2.Y) / (pointO2.X - pointC.X))
                Dim c3 As Single = theta - line1slope
                ' c3 is the angle between the theta direction and the pointC–pointO2 line. Its
                ' sine times the pointC–pointO2 distance is the part of that distance
                ' perpendicular to the theta direction, and that value is returned as the width.
                Dim Linelength As Single = Sin(c3) * Math.Sqrt((pointC.Y - pointO2.Y) ^ 2 + (pointC.X - pointO2.X) ^ 2)
                Return Linelength ' max tooth width

            Else
                Return 0.0
            End If
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    ' dblSeatRadius is used to determine the radial length from point Nc on the 
    ' generic root formulas. Does not look like it includes radial fillet radius
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property dblSeatRadius() As Double
        Get
            ' Seat radius is half of (1.005 × roller diameter + 0.003 Inch). The ANSI 41 branch
            ' substitutes 0.312 Inch as E does, giving (0.31356 + 0.003)/2 = 0.15828 Inch.
            If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return ((0.312 * Inch * 1.005 + 0.003 * Inch)) / 2
            Else
                Return ((dblRollerDiameter * 1.005 + 0.003 * Inch)) / 2
            End If
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
   Public ReadOnly Property a() As Double
        Get
            ' The value falls toward 35 as teeth increase: 20 teeth give 38 and 60 teeth give 36.
            ' The / operator divides as Double, so zero teeth gives infinity rather than an
            ' exception. M repeats this expression inline instead of reading a.
            Return 35 + (60 / intNumberofTeeth)
        End Get
    End Property
    ' --------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
   Public ReadOnly Property b() As Double
        Get
            ' The value rises toward 18 as teeth increase: 20 teeth give 15.2 and 56 teeth give
            ' 17. As with a, zero teeth produces an infinite result.
            Return 18 - (56 / intNumberofTeeth)
        End Get
    End Property
    ' --------------------------------------------------------------------------------

    <System.ComponentModel.Browsable(False)> _
   Public ReadOnly Property M() As Double
        Get
            ' M is 0.8 × roller diameter × Cos of the a expression scaled by inRad, and ANSI 41
            ' uses the fixed 0.312 Inch roller like E and dblSeatRadius. Because the angle is
            ' written out here rather than read from a, editing a alone leaves M unchanged. For 20
            ' teeth the angle term is 38 × inRad.
            If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 0.8 * (0.312 * Inch) * Cos((35 + (60 / intNumberofTeeth)) * inRad)
            Else
                Return 0.8 * dblRollerDiameter * Cos((35 + (60 / intNumberofTeeth)) * inRad)
            End If
        End Get
    End Property

End Class
