' Supplies the roller diameter of the chain the sprocket is built for, taken from a fixed table
' keyed on Chain_Number. Each read of the property picks the case for the current chain and writes
' the diameter into the backing field m_dblRollerDiameter before returning it. A value given to
' the setter is therefore kept only for chains the table does not fill in: special geometry, and
' unmatched values that reach the final Case Else. Every table entry is in inches and is
' multiplied by Inch, so the result is in whatever unit that factor converts to.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class Sprocket
    Inherits HubBore

    ''' <summary>
    ''' Browsable(False) hides the property from designers and property grids that honour
    ''' System.ComponentModel attributes, but code can still read and write it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property dblRollerDiameter As Double
        Get
            ' Select Case runs only the first Case that matches, so the order of the branches
            ' decides the result. This matters most for the range test further down.
            Select Case Chain_Number
                ' No diameter is assigned here, so the getter returns whatever is already in
                ' m_dblRollerDiameter, usually the last value passed to the setter.
                Case ChainNumber.Special_geometry_ASA : '' unknown roller diameter
                ' Each table value is a diameter in inches scaled by Inch. For example, with Inch
                ' equal to 1 this branch returns 0.13, and with Inch equal to 25.4 it returns
                ' 3.302.
                Case ChainNumber.ANSI_25__ISO_04C_Chain : m_dblRollerDiameter = 0.13 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain : m_dblRollerDiameter = 0.2 * Inch 'ANSI 35 roller diameter is 0.200"
                Case ChainNumber.ANSI_41__ISO_085_Chain : m_dblRollerDiameter = 0.306 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain : m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084 : m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110 : m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain : m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain : m_dblRollerDiameter = 0.469 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain : m_dblRollerDiameter = 0.625 * Inch
                Case ChainNumber.ANSI_100__ISO_20A : m_dblRollerDiameter = 0.75 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain : m_dblRollerDiameter = 0.875 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain : m_dblRollerDiameter = 1.0 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain : m_dblRollerDiameter = 1.125 * Inch
                Case ChainNumber.ANSI_180_Chain : m_dblRollerDiameter = 1.406 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain : m_dblRollerDiameter = 1.5625 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain : m_dblRollerDiameter = 1.875 * Inch
                ' The double-pitch chains come in pairs with different rollers. 2040 uses 0.312,
                ' the same as ANSI 40, while 2042 uses 0.625, the larger roller. Each pair of
                ' branches must keep its own value.
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain : m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain : m_dblRollerDiameter = 0.625 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain : m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain : m_dblRollerDiameter = 0.75 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain : m_dblRollerDiameter = 0.469 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain : m_dblRollerDiameter = 0.875 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain : m_dblRollerDiameter = 0.625 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain : m_dblRollerDiameter = 1.125 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain : m_dblRollerDiameter = 0.75 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain : m_dblRollerDiameter = 1.562 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain : m_dblRollerDiameter = 0.875 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain : m_dblRollerDiameter = 1.75 * Inch
                Case ChainNumber.Special_geometry_ASA '' unknown roller diameter

                ' Any chain value up to the last ASME silent chain that was not matched above
                ' returns 0. The DIN, ASME and non-standard cases below are only reached for
                ' values above it, so they must stay after this line.
                Case Is <= ChainNumber.ASME_B29_2M_2007_Silent_Chain_50_80mm_Pitch : m_dblRollerDiameter = 0
                ' The DIN and later branches are written in inches at full double precision, so
                ' their results can carry tiny rounding tails, such as 0.7500000000000001 for 20B.
                Case ChainNumber.DIN_03_8187_1 : m_dblRollerDiameter = 0.12598425196850396 * Inch
                Case ChainNumber.DIN_04_8187_1 : m_dblRollerDiameter = 0.15748031496062992 * Inch
                Case ChainNumber.DIN_05B_1_8187_1 : m_dblRollerDiameter = 0.1968503937007874 * Inch
                Case ChainNumber.DIN_06B_1_8187_1 : m_dblRollerDiameter = 0.25 * Inch
                Case ChainNumber.DIN_081_8187_1 : m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_082_8187_1 : m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_083_8187_1 : m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_084_8187_1 : m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_085_8187_1 : m_dblRollerDiameter = 0.3059055118110236 * Inch
                Case ChainNumber.DIN_08B_1_8187_1 : m_dblRollerDiameter = 0.3350393700787402 * Inch
                Case ChainNumber.DIN_10B_1_8187_1 : m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.DIN_12B_1_8187_1 : m_dblRollerDiameter = 0.4751968503937008 * Inch
                Case ChainNumber.DIN_16B_1_8187_1 : m_dblRollerDiameter = 0.6251968503937009 * Inch
                Case ChainNumber.DIN_20B_1_8187_1 : m_dblRollerDiameter = 0.7500000000000001 * Inch
                Case ChainNumber.DIN_24B_1_8187_1 : m_dblRollerDiameter = 1.0 * Inch
                Case ChainNumber.DIN_28B_1_8187_1 : m_dblRollerDiameter = 1.1 * Inch
                Case ChainNumber.DIN_32B_1_8187_1 : m_dblRollerDiameter = 1.1500000000000001 * Inch
                Case ChainNumber.DIN_40B_1_8187_1 : m_dblRollerDiameter = 1.55 * Inch
                Case ChainNumber.DIN_48B_1_8187_1 : m_dblRollerDiameter = 1.9000000000000001 * Inch
                Case ChainNumber.DIN_56B_1_8187_1 : m_dblRollerDiameter = 2.1251968503937007 * Inch
                Case ChainNumber.DIN_64B_1_8187_1 : m_dblRollerDiameter = 2.5 * Inch
                Case ChainNumber.DIN_72B_1_8187_1 : m_dblRollerDiameter = 2.85 * Inch
                ' These branches assign no value of 0. A chain number that reaches this part of
                ' the table either gets a listed diameter or falls through to Case Else.
                Case ChainNumber.ASME_B29_10M_1997_No_2010 : m_dblRollerDiameter = 1.25 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512 : m_dblRollerDiameter = 1.62 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814 : m_dblRollerDiameter = 1.75 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315 : m_dblRollerDiameter = 1.78 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618 : m_dblRollerDiameter = 2.25 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020 : m_dblRollerDiameter = 2.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824 : m_dblRollerDiameter = 3.0 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628 : m_dblRollerDiameter = 3.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10 : m_dblRollerDiameter = 1.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20 : m_dblRollerDiameter = 1.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30 : m_dblRollerDiameter = 2.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40 : m_dblRollerDiameter = 1.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50 : m_dblRollerDiameter = 2.25 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60 : m_dblRollerDiameter = 2.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70 : m_dblRollerDiameter = 2.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80 : m_dblRollerDiameter = 2.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90 : m_dblRollerDiameter = 3.0 * Inch

                ' Both bicycle entries share 0.3125 in, which is also the value used for 420 and
                ' 425 below. Callers cannot tell these chains apart by roller diameter alone.
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur : m_dblRollerDiameter = 0.3125 * Inch
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur : m_dblRollerDiameter = 0.3125 * Inch

                Case ChainNumber.Non_standard_219 : m_dblRollerDiameter = 0.181 * Inch
                Case ChainNumber.Non_standard_420 : m_dblRollerDiameter = 0.3125 * Inch
                Case ChainNumber.Non_standard_425 : m_dblRollerDiameter = 0.3125 * Inch
                Case ChainNumber.Non_standard_428 : m_dblRollerDiameter = 0.335 * Inch
                Case ChainNumber.Non_standard_520 : m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.Non_standard_525 : m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.Non_standard_530 : m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.Non_standard_630 : m_dblRollerDiameter = 0.46875 * Inch

                ' An unmatched chain number shows a critical message box on every read and then
                ' returns the earlier field value unchanged. Reading this property from a context
                ' with no user interface would block on the dialog.
                Case Else : MsgBox("Chain type not found. " & Chain_Number.ToString, vbCritical)
            End Select
            ' The field is returned rather than a local value, so a branch that assigns nothing
            ' still yields a number: 0 from the field's default, or a value stored earlier.
            Return m_dblRollerDiameter
        End Get
        Set(ByVal value As Double)
            ' The value stored here survives only until the next read for a chain whose branch
            ' assigns the field. For example, setting 0.5 and then reading with ANSI 40 returns
            ' 0.312 * Inch, and the 0.5 is lost.
            m_dblRollerDiameter = value
        End Set
    End Property

End Class
