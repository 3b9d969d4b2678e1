' Maps the sprocket's selected chain number to its chain pitch and derives the geometry that
' depends on it: the pitch diameter, the double-pitch flag, a DIN-only plate depth and the total
' width across strands. dblChainPitch is the base value and is read by dblPitchDiameter.
' dblPitchDiameter also reads intNumberofTeeth and bSprocketDoublePitch, so the tooth count and
' chain number must be set before the diameter is meaningful. All of these members carry
' Browsable(False), which keeps them out of a property grid, and each is computed on read rather
' than cached.
Imports System.Math
Imports System.Windows.Forms


Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Printing
Partial Public Class Sprocket
    Inherits HubBore

    ''' <summary>
    ''' The getter re-derives the pitch from Chain_Number on every read and writes it into
    ''' m_dblChainPitch before returning it. A value given through the setter therefore survives
    ''' only while Chain_Number is Special_geometry_ASA. For every listed chain, the next read
    ''' overwrites whatever was set.
    ''' </summary>
    <Browsable(False)>
    Public Property dblChainPitch As Double
        Get
            Select Case Me.Chain_Number
                Case ChainNumber.Special_geometry_ASA
                    ' The self-assignment leaves the field untouched, so the pitch stored through
                    ' the setter is what gets returned for this chain number.
                    m_dblChainPitch = m_dblChainPitch
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    m_dblChainPitch = 0.25 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblChainPitch = 0.375 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblChainPitch = 0.75 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblChainPitch = 1.75 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblChainPitch = 2.0 * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_dblChainPitch = 2.25 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblChainPitch = 3.0 * Inch

                ' These double-pitch entries store the full link pitch, for example 1.0 inch for
                ' 2040 against 0.5 inch for ANSI 40. dblPitchDiameter then applies its own
                ' double-pitch handling on top of this value.
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblChainPitch = 2.0 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblChainPitch = 2.0 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    ' The Single literal 3.0! is exactly representable, so the product equals the
                    ' one a Double 3.0 would give.
                    m_dblChainPitch = 3.0! * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblChainPitch = 3.0! * Inch

                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch
                    m_dblChainPitch = 0.1875 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_375_Pitch
                    m_dblChainPitch = 0.375 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_500_Pitch
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_625_Pitch
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_750_Pitch
                    m_dblChainPitch = 0.75 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_1_000_Pitch
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_1_500_Pitch
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_2_000_Pitch
                    m_dblChainPitch = 2.0 * Inch
                ' The millimetre-named silent chain entries resolve to the same inch multiples as
                ' the inch-named entries above them, for example 4.76mm gives 0.1875.
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch
                    m_dblChainPitch = 0.1875 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_9_52mm_Pitch
                    m_dblChainPitch = 0.375 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_12_70mm_Pitch
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_15_88mm_Pitch
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_19_05mm_Pitch
                    m_dblChainPitch = 0.75 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_25_40mm_Pitch
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_38_10mm_Pitch
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_50_80mm_Pitch
                    m_dblChainPitch = 2.0 * Inch

                ' DIN entries are written as long decimal-inch factors and scaled by Inch like
                ' every other case, so every branch returns the same units.
                Case ChainNumber.DIN_03_8187_1
                    m_dblChainPitch = 0.1968503937007874 * Inch
                Case ChainNumber.DIN_04_8187_1
                    m_dblChainPitch = 0.2362204724409449 * Inch
                Case ChainNumber.DIN_05B_1_8187_1
                    m_dblChainPitch = 0.31496062992125984 * Inch
                Case ChainNumber.DIN_06B_1_8187_1
                    m_dblChainPitch = 0.37500000000000006 * Inch
                Case ChainNumber.DIN_081_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_082_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_083_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_084_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_085_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_08B_1_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_10B_1_8187_1
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.DIN_12B_1_8187_1
                    m_dblChainPitch = 0.7500000000000001 * Inch
                Case ChainNumber.DIN_16B_1_8187_1
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.DIN_20B_1_8187_1
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.DIN_24B_1_8187_1
                    m_dblChainPitch = 1.5000000000000002 * Inch
                Case ChainNumber.DIN_28B_1_8187_1
                    m_dblChainPitch = 1.7500000000000002 * Inch
                Case ChainNumber.DIN_32B_1_8187_1
                    m_dblChainPitch = 2.0 * Inch
                Case ChainNumber.DIN_40B_1_8187_1
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.DIN_48B_1_8187_1
                    m_dblChainPitch = 3.0000000000000004 * Inch
                Case ChainNumber.DIN_56B_1_8187_1
                    m_dblChainPitch = 3.5000000000000004 * Inch
                Case ChainNumber.DIN_64B_1_8187_1
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.DIN_72B_1_8187_1
                    m_dblChainPitch = 4.5 * Inch

                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblChainPitch = 3.067 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblChainPitch = 3.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblChainPitch = 4.073 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblChainPitch = 4.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblChainPitch = 5.0 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblChainPitch = 6.0 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblChainPitch = 7.0 * Inch

                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblChainPitch = 3.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblChainPitch = 6.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblChainPitch = 6.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblChainPitch = 6.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblChainPitch = 6.0 * Inch

                ' Both bicycle entries share a 0.5 inch pitch, so the derailleur choice makes no
                ' difference to pitch-based geometry computed here.
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    m_dblChainPitch = 0.500 * Inch
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblChainPitch = 0.500 * Inch
                Case ChainNumber.Non_standard_219
                    m_dblChainPitch = 0.306 * Inch
                Case ChainNumber.Non_standard_420
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_425
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_428
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_520
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.Non_standard_525
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.Non_standard_530
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.Non_standard_630
                    m_dblChainPitch = 0.75 * Inch
                ' Any chain number missing from the list shows a modal critical message on every
                ' read of the property. It then returns whatever m_dblChainPitch last held, which
                ' may be the previous chain's pitch or a setter value.
                Case Else
                    MsgBox("Chain type not found.", MsgBoxStyle.Critical)
            End Select

            Return m_dblChainPitch
        End Get
        Set(value As Double)
            m_dblChainPitch = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the pitch circle diameter in the same units as dblChainPitch. It uses one of two
    ''' models, chosen by Cycloidal_Tangential, and the chordal model has further branches for
    ''' double-pitch chains.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter As Double
        Get
            ' In the cycloidal/tangential model the pitch circumference equals N pitches, so the
            ' diameter is P·N/π. For example, P = 0.5 and N = 20 give 10/π ≈ 3.183.
            If Cycloidal_Tangential = True Then
                Return dblChainPitch * intNumberofTeeth / PI
            Else
                ' Chain numbers whose string form ends in "87-1" bypass the double-pitch branches
                ' and always take the plain chordal formula below.
                If Right(CStr(Chain_Number), 4) <> "87-1" Then
                    If bSprocketDoublePitch = False Then
                        ' In the chordal model each pitch is a chord subtending 2π/N at the
                        ' centre, so D = P / sin(π/N). For example, P = 0.5 and N = 12 give 0.5 /
                        ' sin 15° = 0.5 / 0.2588 ≈ 1.932.
                        Return dblChainPitch / Sin(PI / intNumberofTeeth)
                    Else
                        ' Single-duty double-pitch sprockets use the same chordal formula as
                        ' standard chain, applied to the full pitch from dblChainPitch.
                        If Double_Pitch_Single_Duty = True Then
                            Return dblChainPitch / Sin(PI / intNumberofTeeth)
                        Else
                            ' Operator precedence evaluates PI / intNumberofTeeth * 2 as (π/N)·2,
                            ' so the sine argument is 2π/N. For example, N = 12 gives sin 30° =
                            ' 0.5, and with P = 1.0 the result is 2.0.
                            Return dblChainPitch / Sin(PI / intNumberofTeeth * 2)
                        End If
                    End If
                Else
                    Return dblChainPitch / Sin(PI / intNumberofTeeth)
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' The tooth count feeds every pitch diameter formula as the divisor inside the sine, or as the
    ''' multiplier in the cycloidal case.
    ''' </summary>
    <Browsable(False)>
    Public Property intNumberofTeeth As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(value As Integer)
            ' Values below 6, including zero and negatives, are raised to 6, so setting 4 stores
            ' 6. This keeps π/N at or below π/6, so every sine in dblPitchDiameter stays positive
            ' and nonzero.
            If value < 6 Then value = 6
            m_intNumberOfTeeth = value
        End Set
    End Property
    ''' <summary>
    ''' Only six chain numbers return True: 2040, 2050, 2060, 2080, 2100 and 2120. The 2042, 2052,
    ''' 2062, 2082, 2102 and 2122 variants fall to Case Else, so dblPitchDiameter treats them like
    ''' standard chain.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property bSprocketDoublePitch As Boolean
        Get
            Select Case Chain_Number
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    Return True
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    Return True
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    Return True
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    Return True
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    Return True
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Supplies a plate depth only for the DIN 8187-1 entries, given as decimal-inch factors scaled
    ''' by Inch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPlateDepthG As Double
        Get
            Select Case Chain_Number
                Case ChainNumber.DIN_03_8187_1
                    Return 0.16141732283464566 * Inch
                Case ChainNumber.DIN_04_8187_1
                    Return 0.1968503937007874 * Inch
                Case ChainNumber.DIN_05B_1_8187_1
                    Return 0.2795275590551181 * Inch
                Case ChainNumber.DIN_06B_1_8187_1
                    Return 0.3228346456692913 * Inch
                Case ChainNumber.DIN_081_8187_1
                    Return 0.3897637795275591 * Inch
                Case ChainNumber.DIN_082_8187_1
                    Return 0.3897637795275591 * Inch
                Case ChainNumber.DIN_083_8187_1
                    Return 0.4055118110236221 * Inch
                Case ChainNumber.DIN_084_8187_1
                    Return 0.43700787401574803 * Inch
                Case ChainNumber.DIN_085_8187_1
                    Return 0.3897637795275591 * Inch
                Case ChainNumber.DIN_08B_1_8187_1
                    Return 0.46456692913385833 * Inch
                Case ChainNumber.DIN_10B_1_8187_1
                    Return 0.5787401574803149 * Inch
                Case ChainNumber.DIN_12B_1_8187_1
                    Return 0.6338582677165355 * Inch
                Case ChainNumber.DIN_16B_1_8187_1
                    Return 0.8267716535433072 * Inch
                Case ChainNumber.DIN_20B_1_8187_1
                    Return 1.0393700787401574 * Inch
                Case ChainNumber.DIN_24B_1_8187_1
                    Return 1.31496062992126 * Inch
                Case ChainNumber.DIN_28B_1_8187_1
                    Return 1.4566929133858268 * Inch
                Case ChainNumber.DIN_32B_1_8187_1
                    Return 1.6614173228346458 * Inch
                Case ChainNumber.DIN_40B_1_8187_1
                    Return 2.0826771653543306 * Inch
                Case ChainNumber.DIN_48B_1_8187_1
                    Return 2.5118110236220472 * Inch
                Case ChainNumber.DIN_56B_1_8187_1
                    Return 3.062992125984252 * Inch
                Case ChainNumber.DIN_64B_1_8187_1
                    Return 3.547244094488189 * Inch
                Case ChainNumber.DIN_72B_1_8187_1
                    Return 4.078740157480315 * Inch
                ' Every non-DIN chain gets 0, so a caller cannot tell "not applicable" apart from
                ' a real zero depth by value alone.
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Total axial width of a multi-strand sprocket: one sprocket width plus one indexed spacing
    ''' per additional strand.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSprocketWidthTotal As Double
        Get
            ' Me(intSeries) is the class's default indexer evaluated for intSeries. It is
            ' multiplied by strands minus one, so a single strand returns dblSprocketWidth
            ' unchanged and three strands add the indexed value twice. If intNumberOfStrands is 0,
            ' a negative multiple is added.
            Return Me(intSeries) * (intNumberOfStrands - 1) + dblSprocketWidth
        End Get
    End Property
End Class
