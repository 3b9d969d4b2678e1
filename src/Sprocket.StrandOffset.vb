' Supplies a per-chain table of two offset values for the sprocket, picked by the current
' Chain_Number and read through an indexer. Each read runs the Select Case, writes the two slots
' of the shared m_K array and then returns the requested slot. Inch-sized chains use inch figures
' and DIN chains use millimetre figures divided by 25.4, and both are scaled by Inch. Chain
' numbers with an empty branch leave m_K untouched, so such a read returns whatever an earlier
' read left there.
#Region " Imports "

Imports System.ComponentModel

#End Region

#Region " Sprocket "

Partial Public Class Sprocket
    Inherits HubBore

#Region " Private Declarations "

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Browsable(False) keeps the property out of property grids. Default makes it the indexer, so
    ''' sprocket(i) reads K(i), and Shadows hides any K inherited from HubBore. Index 0 and 1 are
    ''' the only slots this getter fills.
    ''' </summary>
    <Browsable(False)>
    Default Public Shadows ReadOnly Property K(ByVal Index As Integer) As Double
        Get
            ' The table is rebuilt from Chain_Number on every read, not cached. Changing the chain
            ' takes effect on the next access, and reading K(0) and K(1) refills m_K twice with
            ' identical values.
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    ' Inch-series entries are written as inch figures times Inch. For the smaller
                    ' chains the second slot is zero, so K(1) returns 0 for them.
                    m_K(0) = (0.252) * Inch
                    m_K(1) = 0.0#
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_K(0) = (0.399) * Inch
                    m_K(1) = 0.0#
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    ' ANSI 41 stores zero in both slots, so both indices return 0 for this chain.
                    m_K(0) = 0.0#
                    m_K(1) = 0.0#
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_K(0) = (0.566) * Inch
                    m_K(1) = 0.0#
                ' The 0.084 and 0.110 variants of ANSI 40 reuse the plain ANSI 40 figure of 0.566
                ' in slot 0 and zero in slot 1.
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    m_K(0) = (0.566) * Inch
                    m_K(1) = 0.0#
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_K(0) = (0.566) * Inch
                    m_K(1) = 0.0#
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_K(0) = (0.713) * Inch
                    ' 0.0F is a Single zero, and multiplying it by Inch still gives 0 in slot 1.
                    m_K(1) = 0.0F * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    ' From ANSI 60 upward slot 1 holds a separate, larger figure. For ANSI 60,
                    ' K(0) is 0.897 times Inch and K(1) is 1.028 times Inch.
                    m_K(0) = (0.897) * Inch
                    m_K(1) = (1.028) * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_K(0) = (1.153) * Inch
                    m_K(1) = (1.283) * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    m_K(0) = (1.408) * Inch
                    m_K(1) = (1.539) * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_K(0) = (1.789) * Inch
                    m_K(1) = (1.924) * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_K(0) = (1.924) * Inch
                    m_K(1) = (2.055) * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_K(0) = (2.305) * Inch
                    m_K(1) = (2.437) * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_K(0) = (2.592) * Inch
                    m_K(1) = (2.723) * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_K(0) = (2.817) * Inch
                    m_K(1) = (3.083) * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_K(0) = (3.458) * Inch
                    m_K(1) = (3.985) * Inch
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    ' Each double-pitch pair copies the figures of its single-pitch base. For
                    ' example, 2040 and 2042 match ANSI 40, and 2120 and 2122 match ANSI 120.
                    m_K(0) = (0.566) * Inch
                    m_K(1) = 0.0#
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_K(0) = (0.566) * Inch
                    m_K(1) = 0.0#

                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_K(0) = (0.713) * Inch
                    m_K(1) = 0.0F * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_K(0) = (0.713) * Inch
                    m_K(1) = 0.0F * Inch

                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_K(0) = (0.897) * Inch
                    m_K(1) = (1.028) * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_K(0) = (0.897) * Inch
                    m_K(1) = (1.028) * Inch

                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_K(0) = (1.153) * Inch
                    m_K(1) = (1.283) * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_K(0) = (1.153) * Inch
                    m_K(1) = (1.283) * Inch

                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_K(0) = (1.408) * Inch
                    m_K(1) = (1.539) * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_K(0) = (1.408) * Inch
                    m_K(1) = (1.539) * Inch

                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    m_K(0) = (1.789) * Inch
                    m_K(1) = (1.924) * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_K(0) = (1.789) * Inch
                    m_K(1) = (1.924) * Inch
                ' This branch has no body, so m_K keeps the values from the previous read, and K
                ' returns those stale figures.
                Case ChainNumber.Special_geometry_ASA

                ' Select Case runs only the first matching branch. Any chain number of 44 or less
                ' that no earlier case caught falls here and, like the empty branch above, leaves
                ' m_K unchanged.
                Case Is <= 44

                Case ChainNumber.DIN_03_8187_1
                    ' For DIN entries slot 1 is copied from slot 0, so both indices return the
                    ' same value.
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_04_8187_1
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_05B_1_8187_1
                    ' Metric figures are turned into inches before scaling. Here 5.64 / 25.4 ≈
                    ' 0.222, so K(0) and K(1) both equal 0.222 times Inch.
                    m_K(0) = (5.64 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_06B_1_8187_1
                    m_K(0) = (10.24 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_081_8187_1
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_082_8187_1
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_083_8187_1
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_084_8187_1
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_085_8187_1
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_08B_1_8187_1
                    ' Worked example: 13.92 / 25.4 ≈ 0.548, so DIN 08B gives about 0.548 times
                    ' Inch in both slots.
                    m_K(0) = (13.92 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_10B_1_8187_1
                    m_K(0) = (16.59 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_12B_1_8187_1
                    m_K(0) = (19.46 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_16B_1_8187_1
                    m_K(0) = (31.88 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_20B_1_8187_1
                    m_K(0) = (36.45 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_24B_1_8187_1
                    m_K(0) = (48.36 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_28B_1_8187_1
                    m_K(0) = (56.56 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_32B_1_8187_1
                    m_K(0) = (58.55 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_40B_1_8187_1
                    m_K(0) = (72.29 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_48B_1_8187_1
                    m_K(0) = (91.21 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_56B_1_8187_1
                    m_K(0) = (106.6 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_64B_1_8187_1
                    m_K(0) = (119.89 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.DIN_72B_1_8187_1
                    m_K(0) = (136.27 / 25.4) * Inch
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    ' The ASME B29.10M and B29.15M entries store zero in both slots, so every read
                    ' for them returns 0.
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_K(0) = 0.0
                    m_K(1) = m_K(0)

                ' These non-standard chains have empty branches. They show no message and leave
                ' m_K holding whatever an earlier read stored.
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                Case ChainNumber.Non_standard_219
                Case ChainNumber.Non_standard_420
                Case ChainNumber.Non_standard_425
                Case ChainNumber.Non_standard_428
                Case ChainNumber.Non_standard_520
                Case ChainNumber.Non_standard_525
                Case ChainNumber.Non_standard_530
                Case ChainNumber.Non_standard_630
                Case Else
                    ' Only a chain number matched by no case gets here. The modal message blocks
                    ' until it is dismissed, then execution goes on and still returns the old m_K
                    ' contents.
                    Call MsgBox("Chain type not found.", MsgBoxStyle.Critical)
            End Select
            ' The caller's Index goes straight into m_K with no range check. Slots 0 and 1 are the
            ' only ones this getter refreshes.
            Return m_K(Index)
        End Get
    End Property

#End Region

End Class

#End Region
