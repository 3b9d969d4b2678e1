Imports System.Math

''' <summary>
''' The class declares no fields, so a serialized instance carries no data. Every value comes from
''' the MountingStyle and Inch passed to each property. Lengths are catalogue inch figures
''' multiplied by Inch, so Inch = 1 yields inches.
''' </summary>
<Serializable>
Public Class Bushing

    ''' <summary>
    ''' Bushing Mounting Style Major Catagores
    ''' Based On Martin Sprocket and Geer Catalog
    ''' Sprocket Bushing Series = 1008
    ''' </summary>
    Public Enum MountingStyle
        ''' <summary>
        ''' None is 0. Most lookups map it to zero or an empty string, and the hub bore code falls
        ''' back to the plain bore for it.
        ''' </summary>
        None
        '1000 series
        Bushing_1008_0_500_to_1_000_Bore = 11
        ''' <summary>
        ''' Members after 1008 count up by one from 11 with no gaps, so 1108 is 12, 1610 is 16 and
        ''' 5050 is 26. dblTapperAngleRad and sngTapStartAngle compare these raw values against 5
        ''' and 30, so inserting a member here shifts every later value and can move it into a
        ''' different taper or angle range.
        ''' </summary>
        Bushing_1108_0_500_to_1_125_Bore
        Bushing_1210_0_500_to_1_250_Bore
        ''' <summary>
        ''' 1215 repeats every 1210 figure except length, 1.5 against 1.0. 1615 and 1610, 2525 and
        ''' 2517, and 3030 and 3020 follow the same pattern. Each pair gives the same bore, bolt
        ''' circle, thread and removal hole, and differs only in dblLength and therefore in
        ''' dblSmallEnd.
        ''' </summary>
        Bushing_1215_0_500_to_1_250_Bore
        Bushing_1310_0_500_to_1_375_Bore
        '1600 Series
        Bushing_1610_0_500_to_1_625_Bore
        Bushing_1615_0_500_to_1_625_Bore
        '2000 Series
        Bushing_2012_0_500_to_2_000_Bore
        '2500 Series
        Bushing_2517_0_500_to_2_500_Bore
        Bushing_2525_0_750_to_2_500_Bore
        '3000 Series
        Bushing_3020_0_938_to_3_000_Bore
        Bushing_3030_0_938_to_3_000_Bore
        ''' <summary>
        ''' 3535 is 23, the first numeric member with three tap holes in intNumberOfTapHoles. Every
        ''' numeric member from here to 5050 uses three.
        ''' </summary>
        Bushing_3535_1_188_to_3_500_Bore
        '4000 Series
        Bushing_4040_1_438_to_4_000_Bore
        ''' <summary>
        ''' 4545 and 5050 are the only numeric members whose removal-hole depth is 1.25. The others
        ''' use smaller depths.
        ''' </summary>
        Bushing_4545_1_938_to_4_500_Bore
        ''' <summary>
        ''' 5050 is 26, the last numeric member. No member has 27, 28 or 29. Such a value, cast into
        ''' the enum, still takes the 4° taper because it is below 30, while every Select Case
        ''' lookup sends it to Case Else.
        ''' </summary>
        Bushing_5050_2_312_to_5_000_Bore

        'Style Letter
        B_Bushing_0_500_to_1_938_Bore = 30
        ''' <summary>
        ''' E follows B at 31, and E through JA run to 36. sngTapStartAngle returns 0 for this block
        ''' because it lies between the equality test for B and the P1 bound, so a member inserted
        ''' here before P1 would also get 0.
        ''' </summary>
        E_Bushing_0_875_to_3_500_Bore
        F_Bushing_1_000_to_4_000_Bore
        G_Bushing_0_375_to_0_9375_Bore
        H_Bushing_0_500_to_1_438_Bore
        J_Bushing_1_250_to_4_500_Bore
        JA_Bushing_0_375_to_1_250_Bore
        P1_Bushing_0_750_to_1_438_Bore
        ''' <summary>
        ''' P2 shares P1's flange, bore, undercut, thread, bolt circle, sK and sW, and differs only
        ''' in length, 2.9375 against 1.9375. Q2, R2 and S2 relate to Q1, R1 and S1 the same way,
        ''' except that S2's sK is 2.625 against S1's 2.5625.
        ''' </summary>
        P2_Bushing_1_125_to_1_375_Bore
        Q1_Bushing_0_750_to_2_063_Bore
        Q2_Bushing_1_000_to_2_063_Bore
        R1_Bushing_1_125_to_2_813_Bore
        R2_Bushing_1_375_to_2_813_Bore
        S1_Bushing_1_688_to_3_188_Bore
        S2_Bushing_1_875_to_3_188_Bore
        ''' <summary>
        ''' SD is 45, the bound at which sngTapStartAngle drops back to 0. SD and SDS hold identical
        ''' values in every lookup except dblLength, 1.8125 against 1.3125.
        ''' </summary>
        SD_Bushing_0_500_to_2_000_Bore 'Per Martin Cat.
        SDS_Bushing_0_500_to_2_000_Bore 'AKA SD Bushing
        SF_Bushing_0_500_to_2_938_Bore
        SH_Bushing_0_500_to_1_688_Bore
        SK_Bushing_0_500_to_2_625_Bore
        ''' <summary>
        ''' U0, U1 and U2 (50 to 52) share every figure except length, which is 5.25, 7.125 and
        ''' 10.125. They form the second 60 block in sngTapStartAngle.
        ''' </summary>
        U0_Bushing_3_250_to_4_250_Bore
        U1_Bushing_2_375_to_4_250_Bore
        U2_Bushing_2_438_to_4_250_Bore
        ''' <summary>
        ''' W1 is 53, the highest value, and the only style with a 22.5 start angle. A member added
        ''' after it lands in the final 0 branch of sngTapStartAngle, and it needs its own case in
        ''' every lookup or it falls to each Case Else.
        ''' </summary>
        W1_Bushing_3_375_to_6_188_Bore
    End Enum

    ''' <summary>
    ''' The first of the lettered (QD) styles. From here on the bushing is drawn with a flange and
    ''' hex cap screws; the numbered taper styles before it use set screws.
    ''' </summary>
    Public Const TD As MountingStyle = MountingStyle.B_Bushing_0_500_to_1_938_Bore

    ''' <summary>
    ''' Default lets an instance be indexed as Bushing(style, inch). Browsable(False) keeps it out
    ''' of a PropertyGrid.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Default Public ReadOnly Property BLANK(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' Every branch, Case Else included, returns Inch unchanged, so the result does not
            ' depend on the style. instance(MountingStyle.None, 25.4) gives the Single 25.4
            ' widened to Double, about 25.3999996. Only an Inch of 0 gives 0.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return Inch
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return Inch
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return Inch
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return Inch
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return Inch
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return Inch
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return Inch
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return Inch
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return Inch
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return Inch
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return Inch
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return Inch
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return Inch
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return Inch
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return Inch
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return Inch
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return Inch
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return Inch
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return Inch
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return Inch
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return Inch
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return Inch
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return Inch
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return Inch
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return Inch
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return Inch
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return Inch
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch
                Case Else : Return Inch
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Flange outer diameter, scaled by Inch. The numeric series have no flange in these tables and
    ''' return 0, as they do for flange thickness and undercut.
    ''' </summary>
    Public ReadOnly Property dblOD(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' With Inch = 25.4, B gives 3.6875 × 25.4 ≈ 93.66. In each lettered style this
            ' diameter exceeds that style's sngBoltCircle, for example B 3.6875 against 3.125 and
            ' W1 12.5 against 10. No other member of this class reads it, so a change here affects
            ' only callers.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.0
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.0
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.0
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 0.0
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 0.0
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 0.0
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 0.0
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 3.6875
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return Inch * 6
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return Inch * 6.625
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return Inch * 2
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return Inch * 2.5
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return Inch * 7.25
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return Inch * 2
                ' The position of None among the cases has no effect. Each Case names one distinct
                ' value, so the first match is the only match.
                Case MountingStyle.None : Return 0.0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 3
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 3
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 4.125
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 4.125
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 5.375
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 5.375
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 6.375
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 6.375
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return Inch * 3.125
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return Inch * 3.125
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return Inch * 4.625
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return Inch * 2.6875
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return Inch * 3.875
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 8.375
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 8.375
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 8.375
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 12.5
                Case Else : Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The numeric series return 0, which leaves their whole length tapered in dblSmallEnd and
    ''' their fillet at 0.
    ''' </summary>
    Public ReadOnly Property dblFlangeThickness(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' Changing a value here moves two other results. With Inch = 1, raising B from 0.5 to
            ' 0.6 shortens its tapered run in dblSmallEnd from 1.21875 to 1.11875, which lifts the
            ' small end by about 0.00625. It also lifts the fillet from about 0.0417 to 0.05.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.0
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.0
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.0
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 0.0
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 0.0
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 0.0
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 0.0
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 0.5
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return Inch * 0.75
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return Inch * 1
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return Inch * 0.25
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return Inch * 0.25
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return Inch * 1.125
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return Inch * 0.3125
                Case MountingStyle.None : Return 0.0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 0.40625
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 0.40625
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 0.53125
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 0.53125
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 0.625
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 0.625
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 0.75
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 0.75
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return Inch * 0.4375
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return Inch * 0.4375
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return Inch * 0.5625
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return Inch * 0.4375
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return Inch * 0.5625
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 1.0625
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 1.0625
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 1.0625
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 1.4375
                Case Else : Return 0.0
            End Select

        End Get
    End Property

    ''' <summary>
    ''' The fillet is a twelfth of the flange thickness. B's 0.5 gives about 0.0417, and every
    ''' numeric-series style gives 0.
    ''' </summary>
    Public ReadOnly Property dblFillet(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' The division happens after Inch scaling, so the fillet scales with Inch. J at Inch
            ' 25.4 gives 1.125 × 25.4 / 12 ≈ 2.381. The divisor is a constant, so a zero thickness
            ' gives 0 rather than an error.
            Return dblFlangeThickness(Mounting_Split_Taper_Bushing, Inch) / 12
        End Get
    End Property

    ''' <summary>
    ''' Overall length, including flange and undercut. dblSmallEnd subtracts both to get the tapered
    ''' length. None gives 0.
    ''' </summary>
    Public ReadOnly Property dblLength(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' Pairs that share flange and bore are told apart here: P1 1.9375 against P2 2.9375,
            ' Q1 2.5 against Q2 3.5, R1 2.875 against R2 4.875, and S1 4.375 against S2 6.75. For
            ' each listed style, length minus flange and undercut stays positive. The shortest run
            ' is JA's 0.90625 - 0.3125 - 0.1875 = 0.40625, so dblSmallEnd comes out below
            ' dblBushingBore for every listed style.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return Inch * 0.875
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return Inch * 0.875
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return Inch * 1
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return Inch * 1.5
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return Inch * 1.0
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return Inch * 1.0
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return Inch * 1.5
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return Inch * 1.25
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return Inch * 1.75
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return Inch * 2.5
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return Inch * 2.0
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return Inch * 3.0
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return Inch * 3.5
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return Inch * 4.0
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return Inch * 4.5
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return Inch * 5.0
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 1.9375
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return Inch * 2.65625
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return Inch * 3.75
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return Inch * 1
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return Inch * 1.25
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return Inch * 4.625
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return Inch * 0.90625
                ' Inch × 0 is 0 at any scale, the same as the Case Else result.
                Case MountingStyle.None : Return Inch * 0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 1.9375
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 2.9375
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 2.5
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 3.5
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 2.875
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 4.875
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 4.375
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 6.75
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return Inch * 1.8125
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return Inch * 1.3125
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return Inch * 2.0625
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return Inch * 1.21875
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return Inch * 1.75
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 5.25
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 7.125
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 10.125
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 8.25
                ' A value outside the enum gets 0 length, so dblSmallEnd has no taper run for it.
                Case Else : Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Subtracted from the length in dblSmallEnd. It is 0 for the numeric series.
    ''' </summary>
    Public ReadOnly Property dblUnderCutWidth(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' G, H and JA use the smallest undercut, 0.1875, and U0 to U2 and W1 share the
            ' largest, 0.4375. Widening an undercut by 0.1 on any lettered style shortens the
            ' tapered run by 0.1. With Inch = 1 that raises dblSmallEnd by about 0.1 × 0.0625 =
            ' 0.00625.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.0
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.0
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.0
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 0.0
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 0.0
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 0.0
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 0.0
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 0.21875
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return Inch * 0.28125
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return Inch * 0.34375
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return Inch * 0.1875
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return Inch * 0.1875
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return Inch * 0.3125
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return Inch * 0.1875
                Case MountingStyle.None : Return 0.0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 0.21875
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 0.21875
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 0.21875
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 0.21875
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 0.25
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 0.25
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 0.3125
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 0.3125
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return Inch * 0.21875
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return Inch * 0.21875
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return Inch * 0.21875
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return Inch * 0.21875
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return Inch * 0.21875
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 0.4375
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 0.4375
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 0.4375
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 0.4375
                Case Else : Return 0.0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Large-end diameter of the taper, the hub bore the bushing seats in. Both small-end
    ''' calculations start from this value.
    ''' </summary>
    Public ReadOnly Property dblBushingBore(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' Styles in a pair share a bore: 1210 and 1215 use 1.875, 1610 and 1615 use 2.25, 2517
            ' and 2525 use 3.375, 3020 and 3030 use 4.25, and the lettered pairs do likewise.
            ' dblHubBoreDiaShaded draws this value, plus twice the chamfer, at the face the
            ' bushing enters from.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return Inch * 1.390625
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return Inch * 1.511
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return Inch * 1.875
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return Inch * 1.875
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return Inch * 2
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return Inch * 2.25
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return Inch * 2.25
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return Inch * 2.75
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return Inch * 3.375
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return Inch * 3.375
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return Inch * 4.25
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return Inch * 4.25
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return Inch * 5
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return Inch * 5.75
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return Inch * 6.375
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return Inch * 7
                ' The lettered bores are decimal figures such as 2.623 that are not exact binary
                ' fractions, so their products with Inch carry ordinary Double rounding.
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 2.623
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return Inch * 3.834
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return Inch * 4.437
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return Inch * 1.168
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return Inch * 1.621
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return Inch * 5.148
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return Inch * 1.375
                ' With a bore of 0, dblSmallEnd and dblSmallEndDia both give 0 for None, since the
                ' angle for None is also 0.
                Case MountingStyle.None : Return 0.0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 1.9375
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 1.9375
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 2.875
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 2.875
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 4
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 4
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 4.625
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 4.625
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return Inch * 2.187
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return Inch * 2.187
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return Inch * 3.125
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return Inch * 1.871
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return Inch * 2.812
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 6
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 6
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 6
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 8.5
                Case Else : Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Small-end diameter of the bushing's own taper, derived from its catalogue bore, length,
    ''' flange and undercut.
    ''' </summary>
    Public ReadOnly Property dblSmallEnd(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' All four lookups below take the same style and Inch. The height is the radial drop
            ' on one side over the tapered run, and it is worked out before the subtraction in the
            ' return.
            Dim dblTaperHeight As Double
            ' The taper runs only along the length left after removing the flange and undercut,
            ' both 0 for the numeric series. 1610 example with Inch = 1: tan 4° × 1.0 ≈ 0.06993,
            ' so the small end is 2.25 - 0.1399 ≈ 2.110. SK example: 1.75 - 0.5625 - 0.21875 =
            ' 0.96875, height ≈ 0.0303, small end ≈ 2.812 - 0.0605 ≈ 2.752.
            dblTaperHeight = Tan(dblTapperAngleRad(Mounting_Split_Taper_Bushing)) * (dblLength(Mounting_Split_Taper_Bushing, Inch) - dblFlangeThickness(Mounting_Split_Taper_Bushing, Inch) - dblUnderCutWidth(Mounting_Split_Taper_Bushing, Inch))

            ' None gives 0 - 0 = 0. W1 with Inch = 1 has a run of 8.25 - 1.4375 - 0.4375 = 6.375,
            ' a height of about 0.1992 and a small end of about 8.5 - 0.3984 ≈ 8.102. Every term
            ' is linear in Inch, so Inch = 25.4 gives about 205.8.
            Return dblBushingBore(Mounting_Split_Taper_Bushing, Inch) - (dblTaperHeight * 2)
        End Get
    End Property

    ''' <summary>
    ''' Nonzero only for B, P1 to S2, U0 to U2 and W1, the styles for which sngTapStartAngle returns
    ''' a nonzero angle. Every other style returns 0.
    ''' </summary>
    Public ReadOnly Property sK(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' Values rise with size: P 1.03125, B 1.4375, Q 1.5625, R 2.1875, S1 2.5625, S2 2.625,
            ' U 3.125 and W1 4.5625. For example, Q1 at Inch 25.4 gives 1.5625 × 25.4 ≈ 39.69.
            ' Inch arrives as a Single, so the Double result carries the Single rounding of the
            ' scale.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.0
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.0
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.0
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 0.0
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 0.0
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 0.0
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 0.0
                ' B is tested by equality in sngTapStartAngle because E to JA, which lie between
                ' it and P1, return 0 there as they do here.
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 1.4375
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return 0.0
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return 0.0
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return 0.0
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return 0.0
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return 0.0
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return 0.0
                Case MountingStyle.None : Return 0.0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 1.03125
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 1.03125
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 1.5625
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 1.5625
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 2.1875
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 2.1875
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 2.5625
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 2.625
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return 0.0
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return 0.0
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return 0.0
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 3.125
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 3.125
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 3.125
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 4.5625
                Case Else : Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Nonzero for the same styles as sK and zero for the rest.
    ''' </summary>
    Public ReadOnly Property sW(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Double
        Get
            ' Only four values occur: 0.375 for P1 and P2, 0.5 for B, Q1 and Q2, 0.75 for R and S,
            ' and 1.25 for U0 to U2 and W1. The existing rows keep sK, sW and sngTapStartAngle
            ' nonzero for exactly the same styles, so an entry added here belongs with matching
            ' entries in the other two.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.0
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.0
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.0
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.0
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.0
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.0
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 0.0
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 0.0
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 0.0
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 0.0
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 0.0
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 0.5
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return 0.0
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return 0.0
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return 0.0
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return 0.0
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return 0.0
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return 0.0
                Case MountingStyle.None : Return 0.0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 0.375
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 0.375
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 0.5
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 0.5
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 0.75
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 0.75
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 0.75
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 0.75
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return 0.0
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return 0.0
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return 0.0
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return 0.0
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 1.25
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 1.25
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 1.25
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 1.25
                Case Else : Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' None has no holes and an unlisted value gives 1. The numeric series use 2 up to 3030 and 3
    ''' from 3535 up. W1 is the only style with 4.
    ''' </summary>
    Public ReadOnly Property intNumberOfTapHoles(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Integer
        Get
            ' Inch takes no part, so the count is the same at any scale. The lettered styles other
            ' than G, H and W1 all use 3.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 2
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 2
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 2
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 2
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 2
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 2
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 2
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 2
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 2
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 2
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 2
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 2
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 3
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 3
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 3
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 3
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return 3
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return 3
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return 3
                ' G and H are the only lettered styles with two holes, matching the numeric series
                ' from 1008 to 3030.
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return 2
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return 2
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return 3
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return 3
                Case MountingStyle.None : Return 0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return 3
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return 3
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return 3
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return 3
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return 3
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return 3
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return 3
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return 3
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return 3
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return 3
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return 3
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return 3
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return 3
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return 3
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return 3
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return 3
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return 4
                ' A value outside the enum gets one hole while None gets none, so a loop over
                ' holes runs once for an unlisted style.
                Case Else : Return 1
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Thread callout text only, with no Inch scaling. None gives an empty string and an unlisted
    ''' value gives "Unknown". Keep it in step with sngBushingTapSize.
    ''' </summary>
    Public ReadOnly Property strTappedHole(Mounting_Split_Taper_Bushing As MountingStyle) As String
        Get
            ' Each text names the thread whose diameter sngBushingTapSize returns for the same
            ' style: "1/4-20" with 0.25, "3/8-16" with 0.375 and "#10-24" with 0.1875. Nothing in
            ' this class parses the string, so editing it changes only the label. The drill and
            ' minor-diameter lookups follow the number, not the text.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return "1/4-20"
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return "1/4-20"
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return "3/8-16"
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return "3/8-16"
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return "3/8-16"
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return "3/8-16"
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return "3/8-16"
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return "7/16-14"
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return "1/2-13"
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return "1/2-13"
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return "5/8-11"
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return "5/8-11"
                ' 3535 returns to 1/2-13 with three holes, where 3020 and 3030 use 5/8-11 with
                ' two. For 3535, sngBushingTapSize gives 0.5 and sngRemovalHoleDiameter gives
                ' 0.53125, both following the same thread.
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return "1/2-13"
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return "5/8-11"
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return "3/4-10"
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return "7/8-9"
                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return "5/16-18"
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return "1/2-13"
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return "9/16-12"
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return "1/4-20"
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return "1/4-20"
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return "5/8-11"
                ' JA is the only style with a numbered-gauge thread, and it has the smallest tap,
                ' 0.1875 in sngBushingTapSize.
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return "#10-24"
                Case MountingStyle.None : Return ""
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return "5/16-18"
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return "5/16-18"
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return "3/8-16"
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return "3/8-16"
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return "3/8-16"
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return "3/8-16"
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return "1/2-13"
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return "1/2-13"
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return "1/4-20"
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return "1/4-20"
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return "3/8-16"
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return "1/4-20"
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return "5/16-18"
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return "5/8-11"
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return "5/8-11"
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return "5/8-11"
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return "3/4-10"
                ' A value outside the enum, such as 27 cast from an Integer, gets this text, which
                ' is not a thread callout.
                Case Else : Return "Unknown"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Nominal major diameter of the thread named in strTappedHole, scaled by Inch. Each value must
    ''' be a key in sngTapDrillSize, or the drill size comes back 0.
    ''' </summary>
    Public ReadOnly Property sngBushingTapSize(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Single
        Get
            ' Each product is a Double that is narrowed to Single on return. With Inch = 25.4,
            ' 3/8-16 gives 0.375 × 25.4 ≈ 9.525, and sngTapDrillSize divides by the same Inch to
            ' get back to 0.375. The listed diameters are exact sixteenths, so after five-place
            ' rounding the ratio lands on a table key.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.25 * Inch
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.25 * Inch
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.375 * Inch
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.375 * Inch
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.375 * Inch
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.375 * Inch
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.375 * Inch
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.4375 * Inch
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.5 * Inch
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.5 * Inch
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 0.625 * Inch
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 0.625 * Inch
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 0.5 * Inch
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 0.625 * Inch
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 0.75 * Inch
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 0.875 * Inch

                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return 0.3125 * Inch
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return 0.5 * Inch
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return 0.5625 * Inch
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return 0.25 * Inch
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return 0.25 * Inch
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return 0.625 * Inch
                ' 0.1875 is a key in both sngTapDrillSize and dblTapMinorDiaMin, next to 0.19, so
                ' JA's thread finds a drill and a minor diameter.
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return 0.1875 * Inch
                ' A size of 0 passes through sngTapDepth and sngTapDrillDepth as 0. In
                ' sngTapDrillSize, 0 / Inch is 0, which matches no inch key and then no metric
                ' key, so the drill is also 0.
                Case MountingStyle.None : Return 0.0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return 0.3125 * Inch
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return 0.3125 * Inch
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return 0.375 * Inch
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return 0.375 * Inch
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return 0.375 * Inch
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return 0.375 * Inch
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return 0.5 * Inch
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return 0.5 * Inch
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return 0.25 * Inch
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return 0.25 * Inch
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return 0.375 * Inch
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return 0.25 * Inch
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return 0.3125 * Inch
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return 0.625 * Inch
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return 0.625 * Inch
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return 0.625 * Inch
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return 0.75 * Inch
                Case Else : Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Expects a size already scaled by Inch, as sngBushingTapSize returns it, together with the
    ''' same Inch. The first table is keyed on the unscaled nominal diameter.
    ''' </summary>
    Public ReadOnly Property sngTapDrillSize(sngTapSize As Single, Inch As Single) As Single
        Get
            ' Holds the millimetre-to-output factor. Only the metric branch reads it.
            Dim Imperial As Single

            ' Rounding to five places lets Single noise still hit the exact Case values. For
            ' example, 0.19 held as a Single is not exactly 0.19 and would otherwise miss.
            Select Case Round(sngTapSize / Inch, 5)
                ' 0.1875 is what sngBushingTapSize returns for JA (#10-24), and 0.19 is the #10
                ' nominal diameter. Both give the same drill.
                Case 0.1875, 0.19
                    ' The text after the apostrophes is a note on the thread and drill, and
                    ' nothing reads it. Each result is multiplied by the same Inch divided out
                    ' above, so the drill comes back in the caller's units.
                    Return 0.1495 * Inch '    '#10-24"  A
                Case 0.25
                    ' For example, Inch 25.4 with a 1/4 tap of 6.35 gives 6.35 / 25.4 = 0.25 and
                    ' returns 0.201 × 25.4 ≈ 5.105.
                    Return 0.201 * Inch '    '1/4-20" F
                Case 0.3125
                    Return 0.257 * Inch '    '5/16-18" I
                Case 0.375
                    ' This returns 0.3125 × Inch, the same number as the 5/16 tap key. Passing
                    ' this drill back in as a tap size would match that key and return 0.257, so
                    ' tap sizes and drill sizes must not be swapped.
                    Return 0.3125 * Inch '    '3/8-16" 5/16 Q
                Case 0.4375
                    Return 0.368 * Inch '    '7/16-14" U
                Case 0.5
                    Return 0.4219 * Inch '    '1/2-13" A
                Case 0.5625
                    ' 9/16-12 is reached only from F in sngBushingTapSize.
                    Return 0.4844 * Inch '    '9/16-12" 31/64
                Case 0.625
                    Return 0.5069 * Inch '    '5/8-11" O
                Case 0.75
                    Return 0.6201 * Inch '    '3/4-10" T
                Case 0.875
                    ' 7/8-9 is reached only from 5050 and is the largest tap in the inch table.
                    Return 0.7656 * Inch '    '7/8-9" W

                Case Else
                    ' Imperial starts at 1, so for any Inch other than exactly 1 the size is taken
                    ' as already in millimetres and the drill returns in millimetres. The test is
                    ' exact equality on a Single, so a scale of 1.0000001 counts as metric. For
                    ' example, Inch 25.4 with size 5 gives 5 / 25.4 ≈ 0.19685, which misses the
                    ' 0.19 key, so the metric table returns 4.6.
                    Imperial = 1
                    ' Sizes not in the inch table are read as millimetres. With Inch = 1 the
                    ' output is in inches, so the size is turned into mm with 0.03937008 inches
                    ' per mm and the drill is scaled back. Any other Inch leaves the size as
                    ' given. Example: Inch = 1, size 0.3937 → 10 mm → 9.3 × 0.03937008 ≈ 0.3661.
                    If Inch = 1 Then Imperial = 0.03937008

                    ' Four places absorb the error from the mm conversion so that sizes such as 10
                    ' or 2.5 still match exactly.
                    Select Case Round(sngTapSize / Imperial, 4)
                        ' The keys are nominal millimetre diameters, and each result is the
                        ' matching drill in millimetres times Imperial. With Inch = 1, an M2.5
                        ' passed as 2.5 × 0.03937008 ≈ 0.09843 divides back to 2.5 and returns 2.3
                        ' × 0.03937008 ≈ 0.09055.
                        Case 2.5 : Return 2.3 * Imperial
                        Case 3.5 : Return 3.2 * Imperial
                        Case 5 : Return 4.6 * Imperial
                        Case 6 : Return 5.6 * Imperial
                        Case 8 : Return 7.4 * Imperial
                        ' In millimetre units (Inch 25.4), a size of 10 divides by 1 to give 10
                        ' and returns 9.3 unchanged.
                        Case 10 : Return 9.3 * Imperial
                        Case 12 : Return 10.4 * Imperial
                        Case 16 : Return 14.25 * Imperial
                        Case 18 : Return 15.75 * Imperial
                        Case 20 : Return 17.75 * Imperial
                        ' 24 is the largest key. A size between keys, such as 9, or any size above
                        ' 24 falls to Case Else.
                        Case 24 : Return 21.25 * Imperial
                        ' Sizes in neither table return 0, which reaches callers as a
                        ' zero-diameter drill.
                        Case Else : Return 0.0
                    End Select
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Matches only when the ratio equals a table key. Every other size, metric ones included,
    ''' returns 0.
    ''' </summary>
    Public ReadOnly Property dblTapMinorDiaMin(sngTapSize As Single, Inch As Single) As Double
        Get
            ' Takes the same Inch-scaled input as sngTapDrillSize, with the same five-place
            ' rounding, so one value serves both. Inch 25.4 with 9.525 gives 0.307 × 25.4 ≈ 7.798.
            Select Case Round(sngTapSize / Inch, 5)
                Case 0.1875, 0.19
                    ' Both #10 keys share one value, as they share one drill branch in
                    ' sngTapDrillSize.
                    Return 0.145 * Inch '    '#10-24"
                Case 0.25
                    Return 0.196 * Inch '    '1/4-20"
                Case 0.3125
                    Return 0.252 * Inch '    '5/16-18"
                Case 0.375
                    Return 0.307 * Inch '    '3/8-16"
                Case 0.4375
                    Return 0.36 * Inch '    '7/16-14"
                Case 0.5
                    Return 0.417 * Inch '    '1/2-13"
                Case 0.5625
                    Return 0.472 * Inch '    '9/16-12"
                Case 0.625
                    Return 0.527 * Inch '    '5/8-11"
                Case 0.75
                    Return 0.642 * Inch '    '3/4-10"
                Case 0.875
                    Return 0.755 * Inch '    '7/8-9"

                ' An Inch of 0 makes the Single division non-finite, which matches no key and also
                ' ends here.
                Case Else
                    Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Thread depth is twice the nominal size. A 0.375 tap gives 0.75 of thread.
    ''' </summary>
    Public ReadOnly Property sngTapDepth(sngTapSize As Single) As Single
        Get
            ' The size is already scaled, so the depth shares its units. With Inch 25.4, a 3/8 tap
            ' of 9.525 gives 19.05.
            Return sngTapSize * 2
        End Get
    End Property
    ''' <summary>
    ''' The drill goes half a size past the thread. A 0.375 tap gives a 0.9375 drill depth, 0.1875
    ''' below the threads.
    ''' </summary>
    Public ReadOnly Property sngTapDrillDepth(sngTapSize As Single) As Single
        Get
            ' In millimetres, 9.525 × 2.5 = 23.8125, which is 4.7625 past the 19.05 of thread from
            ' sngTapDepth. Both depths are linear in the size, so the extra drill depth is always
            ' half the size.
            Return sngTapSize * 2.5
        End Get
    End Property
    ''' <summary>
    ''' Bolt circle diameter of the tapped holes, scaled by Inch. None and unlisted values give 0.
    ''' </summary>
    Public ReadOnly Property sngBoltCircle(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Single
        Get
            ' For the numeric series the circle is smaller than dblBushingBore, for example 1008
            ' at 1.328125 against 1.390625 and 5050 at 6.72 against 7. For the lettered styles it
            ' lies between the bore and dblOD, as B's 3.125 lies between 2.623 and 3.6875.
            Select Case Mounting_Split_Taper_Bushing
                'Mounting_Split_Taper_Bushing (in)    Bolt_Circle_[BC]
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return Inch * 1.328125
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return Inch * 1.453125
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return Inch * 1.75
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return Inch * 1.75
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return Inch * 1.875
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return Inch * 2.125
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return Inch * 2.125
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return Inch * 2.625
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return Inch * 3.25
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return Inch * 3.25
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return Inch * 4
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return Inch * 4
                ' From 3535 up the circles are two-decimal figures rather than fractions. 3535 at
                ' Inch 25.4 gives 4.83 × 25.4 ≈ 122.68.
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return Inch * 4.83
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return Inch * 5.54
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return Inch * 6.13
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return Inch * 6.72

                Case MountingStyle.B_Bushing_0_500_to_1_938_Bore : Return Inch * 3.125
                Case MountingStyle.E_Bushing_0_875_to_3_500_Bore : Return Inch * 5
                Case MountingStyle.F_Bushing_1_000_to_4_000_Bore : Return Inch * 5.625
                Case MountingStyle.G_Bushing_0_375_to_0_9375_Bore : Return Inch * 1.5625
                Case MountingStyle.H_Bushing_0_500_to_1_438_Bore : Return Inch * 2
                Case MountingStyle.J_Bushing_1_250_to_4_500_Bore : Return Inch * 6.25
                Case MountingStyle.JA_Bushing_0_375_to_1_250_Bore : Return Inch * 1.665
                ' Inch × 0 is 0 at any scale, matching Case Else.
                Case MountingStyle.None : Return Inch * 0
                Case MountingStyle.P1_Bushing_0_750_to_1_438_Bore : Return Inch * 2.4375
                Case MountingStyle.P2_Bushing_1_125_to_1_375_Bore : Return Inch * 2.4375
                Case MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : Return Inch * 3.375
                Case MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : Return Inch * 3.375
                Case MountingStyle.R1_Bushing_1_125_to_2_813_Bore : Return Inch * 4.625
                Case MountingStyle.R2_Bushing_1_375_to_2_813_Bore : Return Inch * 4.625
                Case MountingStyle.S1_Bushing_1_688_to_3_188_Bore : Return Inch * 5.375
                Case MountingStyle.S2_Bushing_1_875_to_3_188_Bore : Return Inch * 5.375
                Case MountingStyle.SD_Bushing_0_500_to_2_000_Bore : Return Inch * 2.6875
                Case MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : Return Inch * 2.6875
                Case MountingStyle.SF_Bushing_0_500_to_2_938_Bore : Return Inch * 3.875
                Case MountingStyle.SH_Bushing_0_500_to_1_688_Bore : Return Inch * 2.25
                Case MountingStyle.SK_Bushing_0_500_to_2_625_Bore : Return Inch * 3.3125
                Case MountingStyle.U0_Bushing_3_250_to_4_250_Bore : Return Inch * 7
                Case MountingStyle.U1_Bushing_2_375_to_4_250_Bore : Return Inch * 7
                Case MountingStyle.U2_Bushing_2_438_to_4_250_Bore : Return Inch * 7
                Case MountingStyle.W1_Bushing_3_375_to_6_188_Bore : Return Inch * 10
                Case Else : Return 0.0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Half-angle in radians used by both small-end calculations. dblSmallEndDia reaches it through
    ''' c.Bushing.
    ''' </summary>
    Public ReadOnly Property dblTapperAngleRad(Mounting_Split_Taper_Bushing As MountingStyle) As Double
        Get
            ' Only None (0) is below 5. The later test then sends the numeric series (11 to 26) to
            ' the 4° taper and every style from B_Bushing (30) upward to the shallower one. The
            ' split rests on the enum values, not on named members, so inserting or renumbering
            ' members changes which taper a style gets.
            If Mounting_Split_Taper_Bushing < 5 Then
                ' A zero angle makes Tan return 0, so None adds no taper in dblSmallEnd or
                ' dblSmallEndDia.
                Return 0
            ElseIf Mounting_Split_Taper_Bushing < MountingStyle.B_Bushing_0_500_to_1_938_Bore Then
                ' 4 × π / 180 ≈ 0.069813 rad. With Inch = 1, the 2517 bore of 3.375 over its full
                ' 1.75 length narrows by 1.75 × 0.06993 × 2 ≈ 0.2447, to about 3.130 in
                ' dblSmallEnd.
                Return 4 * PI / 180
            Else
                ' tan(1.7899106°) ≈ 0.03125, so the diameter drops by about 0.0625 per unit of
                ' tapered length. The 4° branch drops it by about 0.1399, since tan 4° ≈ 0.06993.
                Return 1.7899106 * PI / 180
            End If

        End Get
    End Property
    ''' <summary>
    ''' Unlike dblTapperAngleRad, the values 60 and 22.5 are returned as written with no π / 180
    ''' factor, so a caller working in radians must convert them itself. Values from 27 to 29 and
    ''' values above 53 end in a 0 branch.
    ''' </summary>
    Public ReadOnly Property sngTapStartAngle(Mounting_Split_Taper_Bushing As MountingStyle) As Single
        Get
            ' The branches walk the enum in declaration order. B (30), P1 through S2 (37 to 44)
            ' and U0 through U2 (50 to 52) return 60, W1 (53) returns 22.5, and everything else
            ' returns 0. These are the same styles that have nonzero sK and sW, so an added or
            ' reordered member must be checked against all three.
            If Mounting_Split_Taper_Bushing < 5 Then
                Return 0
            ElseIf Mounting_Split_Taper_Bushing < MountingStyle.B_Bushing_0_500_to_1_938_Bore Then
                Return 0
            ElseIf Mounting_Split_Taper_Bushing = MountingStyle.B_Bushing_0_500_to_1_938_Bore Then
                Return 60
            ElseIf Mounting_Split_Taper_Bushing < MountingStyle.P1_Bushing_0_750_to_1_438_Bore Then
                Return 0
            ElseIf Mounting_Split_Taper_Bushing < MountingStyle.SD_Bushing_0_500_to_2_000_Bore Then
                Return 60
            ElseIf Mounting_Split_Taper_Bushing < MountingStyle.U0_Bushing_3_250_to_4_250_Bore Then
                Return 0
            ElseIf Mounting_Split_Taper_Bushing < MountingStyle.W1_Bushing_3_375_to_6_188_Bore Then
                ' Covers U0 to U2 only, because W1 (53) is the bound here and gets its own
                ' equality test next.
                Return 60
            ElseIf Mounting_Split_Taper_Bushing = MountingStyle.W1_Bushing_3_375_to_6_188_Bore Then
                Return 22.5
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Only numeric-series styles are listed. Letter styles, None and any other value return 0.
    ''' </summary>
    Public ReadOnly Property sngRemovalHoleDiameter(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Single
        Get
            ' Each diameter exceeds the same style's sngBushingTapSize by about 1/64 to 1/32: 1008
            ' has 0.266 against 0.25, 3535 has 0.53125 against 0.5, and 5050 has 0.90625 against
            ' 0.875. A thread change on a numeric style calls for this row to be checked as well.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.266 * Inch
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.266 * Inch
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.40625 * Inch
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.40625 * Inch
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.40625 * Inch
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.40625 * Inch
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.40625 * Inch
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.453 * Inch
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.515 * Inch
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.515 * Inch
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 0.656 * Inch
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 0.656 * Inch
                ' 3535's 0.53125 is smaller than the 0.656 of 3020 and 3030, following its smaller
                ' 1/2-13 thread.
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 0.53125 * Inch
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 0.65625 * Inch
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 0.78125 * Inch
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 0.90625 * Inch
                Case Else : Return 0.0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Same coverage as sngRemovalHoleDiameter. Letter styles, None and unlisted values return 0.
    ''' </summary>
    Public ReadOnly Property sngRemovalHoleDepth(Mounting_Split_Taper_Bushing As MountingStyle, Inch As Single) As Single
        Get
            ' Depths step through 0.46, 0.56, 0.62, 0.75, 1 and 1.25 across the series, and pairs
            ' share a depth as they share a diameter. With Inch = 25.4, 2012 gives 0.62 × 25.4 ≈
            ' 15.75.
            Select Case Mounting_Split_Taper_Bushing
                Case MountingStyle.Bushing_1008_0_500_to_1_000_Bore : Return 0.46 * Inch
                Case MountingStyle.Bushing_1108_0_500_to_1_125_Bore : Return 0.46 * Inch
                Case MountingStyle.Bushing_1210_0_500_to_1_250_Bore : Return 0.56 * Inch
                Case MountingStyle.Bushing_1215_0_500_to_1_250_Bore : Return 0.56 * Inch
                Case MountingStyle.Bushing_1310_0_500_to_1_375_Bore : Return 0.56 * Inch
                Case MountingStyle.Bushing_1610_0_500_to_1_625_Bore : Return 0.56 * Inch
                Case MountingStyle.Bushing_1615_0_500_to_1_625_Bore : Return 0.56 * Inch
                Case MountingStyle.Bushing_2012_0_500_to_2_000_Bore : Return 0.62 * Inch
                Case MountingStyle.Bushing_2517_0_500_to_2_500_Bore : Return 0.75 * Inch
                Case MountingStyle.Bushing_2525_0_750_to_2_500_Bore : Return 0.75 * Inch
                Case MountingStyle.Bushing_3020_0_938_to_3_000_Bore : Return 1 * Inch
                Case MountingStyle.Bushing_3030_0_938_to_3_000_Bore : Return 1 * Inch
                Case MountingStyle.Bushing_3535_1_188_to_3_500_Bore : Return 1 * Inch
                Case MountingStyle.Bushing_4040_1_438_to_4_000_Bore : Return 1 * Inch
                Case MountingStyle.Bushing_4545_1_938_to_4_500_Bore : Return 1.25 * Inch
                Case MountingStyle.Bushing_5050_2_312_to_5_000_Bore : Return 1.25 * Inch
                Case Else : Return 0.0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Diameter the tapered bore reaches after narrowing over the hub's full axial length.
    ''' dblSmallEnd instead uses the bushing's own taper length.
    ''' </summary>
    Public ReadOnly Property dblSmallEndDia(c As Object) As Double
        Get
            ' Holds the large-end bore for c's style and scale. For None both this bore and the
            ' angle are 0, so the result is 0.
            Dim dblBushingBoreDia As Double
            ' Holds the axial run that is multiplied by the taper slope in the final formula.
            Dim dblOffsetFromMidPlane As Double

            ' c is late bound. It must expose Bushing, Mounting_Split_Taper_Bushing and Inch, and
            ' for a non-Bevel also dblMidPlane and the hub side members. A caller lacking any of
            ' them fails at run time, not at compile time.
            dblBushingBoreDia = c.Bushing.dblBushingBore(c.Mounting_Split_Taper_Bushing, c.Inch)

            ' The TypeOf test picks the branch, and CType then gives early-bound access to the two
            ' Bevel members inside the With. The Bevel branch ignores hubs and dblMidPlane.
            If TypeOf c Is Bevel Then
                With CType(c, Bevel)
                    ' For a Bevel the tapered length is the mounting distance less the
                    ' apex-to-face distance. For example, 3.0 - 2.0 gives a taper run of 1.0.
                    dblOffsetFromMidPlane = .dblMountingDistance - .dblApexToFace
                End With
            Else
                ' The non-Bevel branch reads dblMidPlane, dblHubDiameterSide and
                ' dblHubProjectionSide late bound, with sides indexed 1 and 2.
                dblBushingBoreDia = c.Bushing.dblBushingBore(c.Mounting_Split_Taper_Bushing, c.Inch)
                ' Without a Bevel, the axial length through the hub is twice the mid-plane
                ' distance, plus the projection of each hub that exists. Example: dblMidPlane 0.5
                ' with one hub projecting 0.75 gives 1.75.
                dblOffsetFromMidPlane = c.dblMidPlane * 2 'Offset From Sprocket's Mid Plane for Bevels and Miter Gears
                ' A side counts as having a hub only when its diameter exceeds 0.01. A projection
                ' left on a side with no hub diameter is ignored.
                If c.dblHubDiameterSide(1) > 0.01 Then dblOffsetFromMidPlane += c.dblHubProjectionSide(1)
                ' Each side is tested on its own, so two hubs add both projections. dblMidPlane
                ' 0.5 with projections of 0.75 and 0.5 gives 1 + 0.75 + 0.5 = 2.25, and a 1610
                ' bore then narrows to 2.25 - 2.25 × 0.06993 × 2 ≈ 1.935.
                If c.dblHubDiameterSide(2) > 0.01 Then dblOffsetFromMidPlane += c.dblHubProjectionSide(2)
            End If

            ' The taper height is radial, so it is doubled for a diameter. Example: a 1610 bore of
            ' 2.25 over an offset of 1.5 gives 2.25 - 1.5 × 0.06993 × 2 ≈ 2.040. An SK bore of
            ' 2.812 over 1.0 gives 2.812 - 0.0625 ≈ 2.750. With a zero angle the bore comes back
            ' unchanged.
            Return dblBushingBoreDia - dblOffsetFromMidPlane * Tan(c.Bushing.dblTapperAngleRad(c.Mounting_Split_Taper_Bushing)) * 2

        End Get
    End Property
    ''' <summary>
    ''' Bore diameter drawn at hub face intSide (1 or 2), including the chamfer. It is tapered only
    ''' when a bushing is selected.
    ''' </summary>
    Public ReadOnly Property dblHubBoreDiaShaded(ByVal intSide As Short, c As Object) As Double
        Get
            'Row 2 Height @ KeyWay Tooth Root (HubBoreDiaShaded[HBDVS][S])
            Dim dblBushingBoreDia As Double
            ' This is filled before the side test, so dblSmallEndDia runs even when only the large
            ' end is returned.
            Dim dblSmallerEndDia As Double

            ' Every bushing member is 11 or more, so this sends None, and any value below 10, to
            ' the plain bore path.
            If c.Mounting_Split_Taper_Bushing >= 10 Then

                ' Uses c's own style and Inch, the same call dblSmallEndDia makes, so both ends
                ' are on one scale.
                dblBushingBoreDia = c.Bushing.dblBushingBore(c.Mounting_Split_Taper_Bushing, c.Inch)
                ' Narrowed over the hub's axial length, so this is the bore where the taper leaves
                ' the hub, not the bushing's own small end.
                dblSmallerEndDia = dblSmallEndDia(c)


                ' The side the bushing enters from gets the large end of the taper, and the
                ' opposite face gets the small end. With Bushing_on_1st_Side that is side 1,
                ' otherwise side 2. Any intSide that is not the bushing side gets the small end.
                If c.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_1st_Side Then
                    If intSide = 1 Then
                        ' dblBoreChamfer is applied on each side of the bore, so the diameter
                        ' grows by twice it. A bore of 2.25 with a 0.03 chamfer gives 2.31.
                        Return dblBushingBoreDia + 2 * c.dblBoreChamfer
                    Else
                        ' With a 1610 bushing over a 1.5 run and a 0.03 chamfer, the far face gets
                        ' about 2.040 + 0.06 = 2.100.
                        Return dblSmallerEndDia + 2 * c.dblBoreChamfer
                    End If
                Else
                    ' Any Mounting_Bushing_Side value other than Bushing_on_1st_Side lands here,
                    ' so side 2 takes the large end by default.
                    If intSide = 2 Then
                        Return dblBushingBoreDia + 2 * c.dblBoreChamfer
                    Else
                        Return dblSmallerEndDia + 2 * c.dblBoreChamfer
                    End If
                End If
            Else
                ' Without a bushing the bore is the same at both faces, so intSide has no effect
                ' here.
                Return c.DBLBore(c) + 2 * c.dblBoreChamfer
            End If
        End Get
    End Property
End Class
