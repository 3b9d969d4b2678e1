' Computes silent-chain sprocket tooth geometry and turns a sprocket into the feature list a CAD
' export consumes. The derived lengths feed one another: dblSC_E gives the diameter on which
' GetRtXY_SC places the tip-radius centre, dblSC_TipRadius (through dblOPD and dblPin) feeds dblRt
' and dblThk, and dblBW depends on both dblRt and dblThk. DrawToothCutASME reads those values to
' draw every tooth gap onto a Graphics surface. PartCAD picks the revolve and tooth sketch
' collections by chain number and fills in hub, bore, keyway and tooth pattern features. The
' revolve-entity getters build a new Collection on every read, so callers always see the
' sprocket's current values.
Option Strict Off
Option Explicit On

Imports GearTrax.Global_Constants
Imports GearTrax.DrawRoutines

Partial Public Class Sprocket : Inherits HubBore
#Region "Private Members"
#End Region
#Region "Public Properties"

    ''' <summary>
    ''' Draws the outline of every tooth gap of an ASME silent-chain sprocket. Profile points are
    ''' worked out once in the sprocket's own frame. Each loop pass then draws the same arcs and
    ''' line, turned on by one more tooth pitch: one flank as computed and the other as a mirror
    ''' image. Rotation is taken in radians, myAP supplies the 3-D origin, and sngEW, sngNS and
    ''' Scale are handed to the draw routines unchanged.
    ''' </summary>
    Public Shared Sub DrawToothCutASME(ByVal SP As Sprocket, _
                                       ByVal myAP As AssyPosition, _
                                       ByVal G As System.Drawing.Graphics, _
                                       ByVal myPen As System.Drawing.Pen, _
                                       ByVal sngEW As Single, _
                                       ByVal sngNS As Single, _
                                       ByVal Rotation As Single, _
                                       ByVal Scale As Single)
        'Local variable declaration
        Dim dblRtC_X As Double, dblRtC_Y As Double
        ' Rows 0–6 hold profile points as (x, y). Row 0 is the tip-radius centre, rows 1 and 2 are
        ' the tip arc ends, row 3 is the root-fillet centre, row 4 is the fillet tangent on the
        ' flank, row 5 is its tangent on the root line and row 6 starts the tooth end arc.
        Dim dblXY(6, 1) As Double
        Dim dblY As Double
        ' Half the angular tooth pitch in radians; point 1 is placed on this angle from the
        ' tip-radius centre.
        Dim dblArc_ThetaOffset As Double
        Dim sngScale As Single
        Dim intIndex As Short
        Dim dblArc_Theta As Double
        Dim dblOffset As Double
        'Initialize local variables
        dblY = -myAP.dblY
        ' sngScale stays 1, so every Scale / sngScale below equals Scale; the y origin above is
        ' passed on negated.
        sngScale = 1.0!
        'Calculate Tooth Points
        GetRtXY_SC(SP, dblRtC_X, dblRtC_Y)
        ' For 20 teeth this is π/20 ≈ 0.1571 rad, that is 9°.
        dblArc_ThetaOffset = Math.PI / SP.intNumberofTeeth
        dblXY(0, 0) = dblRtC_X
        dblXY(0, 1) = dblRtC_Y
        ' Point 1 is dblRt further out along the half-pitch angle, so it lies on the same radial
        ' line as the tip-radius centre.
        dblXY(1, 0) = dblRtC_X + SP.dblRt * Math.Cos(dblArc_ThetaOffset)
        dblXY(1, 1) = dblRtC_Y + SP.dblRt * Math.Sin(dblArc_ThetaOffset)
        ' The radius to point 2 is perpendicular to the direction (cos side, sin side) used for
        ' point 4, which makes the tip arc meet the straight flank from point 2 to point 4
        ' tangentially.
        dblXY(2, 0) = dblRtC_X + SP.dblRt * Math.Sin(SP.dblSC_SideAngle_Rad)
        dblXY(2, 1) = dblRtC_Y - Math.Cos(SP.dblSC_SideAngle_Rad) * SP.dblRt
        ' Tangent length of a fillet of radius dblRb in the corner between flank and root line:
        ' Rb·tan((90° − side)/2). With a 30° side angle and Rb 0.0375 this is 0.0375·tan 30° ≈
        ' 0.0217.
        dblOffset = Math.Tan((Math.PI / 2.0 - SP.dblSC_SideAngle_Rad) / 2.0) * SP.dblRb
        ' The fillet corner is (MHD/2 − dblThk, dblBW/2). Point 5 is dblOffset back from it along
        ' the root line x = MHD/2 − dblThk, and point 4 is dblOffset along the flank. Centre 3
        ' lies dblRb off the root line, level with point 5, so the fillet touches both lines.
        dblXY(3, 1) = SP.dblBW / 2.0 - dblOffset
        dblXY(3, 0) = SP.MHD / 2.0 - SP.dblThk + SP.dblRb
        dblXY(4, 0) = SP.MHD / 2.0 - SP.dblThk + Math.Cos(SP.dblSC_SideAngle_Rad) * dblOffset
        dblXY(4, 1) = SP.dblBW / 2.0 + Math.Sin(SP.dblSC_SideAngle_Rad) * dblOffset
        dblXY(5, 1) = SP.dblBW / 2.0 - dblOffset
        dblXY(5, 0) = SP.MHD / 2.0 - SP.dblThk
        ' Point 6 starts the tooth end arc about the origin: point 1 mirrored in y and turned one
        ' tooth pitch on, as colASMESilentChainToothEntities builds it. Point 1 lies on the
        ' half-pitch line, so that is point 1 itself and the arc has no sweep.
        dblXY(6, 0) = dblXY(1, 0)
        dblXY(6, 1) = dblXY(1, 1)
        'Draw ASME Silent Chain Tooth Cut
        For intIndex = 0 To SP.intNumberofTeeth - 1 Step 1
            ' Per-tooth angle in degrees for DrawArc3dByCSE. Tooth i sits at 2π·i/N radians plus
            ' Rotation, and both are converted by dividing by π/180. For N = 20, i = 3 and
            ' Rotation 0 this gives 54°. DrawLine3dRev1 receives the same angle multiplied back
            ' into radians.
            dblArc_Theta = 2.0 * Math.PI / SP.intNumberofTeeth * intIndex / (Math.PI / 180.0) + Rotation / (Math.PI / 180.0)
            'Arc 'Z' Tooth end radius
            Call DrawArc3dByCSE(G, myPen, "Z"c, dblXY(6, 0), dblXY(6, 1), _
                                dblXY(1, 0), dblXY(1, 1), 0, 0, myAP.dblX, _
                                dblY, myAP.dblZ, sngEW, sngNS, _
                                dblArc_Theta, 8, Scale / sngScale, -1)
            'Arc 'Z' Tooth Tip Radius
            Call DrawArc3dByCSE(G, myPen, "Z"c, dblXY(1, 0), dblXY(1, 1), _
                                dblXY(2, 0), dblXY(2, 1), dblXY(0, 0), dblXY(0, 1), _
                                myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                dblArc_Theta, 8, Scale / sngScale, -1)
            'Line 'Angular side of tooth
            Call DrawLine3dRev1(G, myPen, _
                                dblXY(2, 0), dblXY(2, 1), _
                                0, dblXY(4, 0), dblXY(4, 1), _
                                0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                dblArc_Theta * (Math.PI / 180.0), Scale / sngScale, 1)
            'Arc 'R' at concave curve at base of tooth
            Call DrawArc3dByCSE(G, myPen, "Z"c, dblXY(4, 0), dblXY(4, 1), _
                                dblXY(5, 0), dblXY(5, 1), dblXY(3, 0), dblXY(3, 1), _
                                myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                dblArc_Theta, 8, Scale / sngScale, 1)
            'Arc 'Z' at top of canyon
            Call DrawArc3dByCSE(G, myPen, "Z"c, dblXY(5, 0), dblXY(5, 1), _
                                dblXY(5, 0), -dblXY(5, 1), 0, 0, _
                                myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                dblArc_Theta, 8, Scale / sngScale, -1)
            'For an Odd number of teeth
            If IsOdd(SP.intNumberofTeeth) Then
                'Arc 'R' at base of tooth
                Call DrawArc3dByCSE(G, myPen, "Z"c, dblXY(4, 0), -dblXY(4, 1), _
                                    dblXY(5, 0), -dblXY(5, 1), dblXY(3, 0), -dblXY(3, 1), _
                                    myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                    dblArc_Theta, 8, Scale / sngScale, -1)
                ' In the odd branch each mirrored element negates y, reflecting it across the x
                ' axis. The root arc from point 5 to its y-mirror crosses that axis, so the axis
                ' runs through the middle of this gap, and the partner flank falls in the same
                ' gap.
                Call DrawLine3dRev1(G, myPen, _
                                    dblXY(2, 0), -dblXY(2, 1), _
                                    0, dblXY(4, 0), -dblXY(4, 1), _
                                    0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                    dblArc_Theta * (Math.PI / 180.0), Scale / sngScale, 1)
                'Arc 'Z' at top of canyon
                Call DrawArc3dByCSE(G, myPen, "Z"c, dblXY(1, 0), -dblXY(1, 1), _
                                    dblXY(2, 0), -dblXY(2, 1), dblXY(0, 0), -dblXY(0, 1), _
                                    myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                    dblArc_Theta, 8, Scale / sngScale, 1)
            Else
                'Arc 'R' at base of tooth
                Call DrawArc3dByCSE(G, myPen, "Z"c, -dblXY(4, 0), dblXY(4, 1), _
                                    -dblXY(5, 0), dblXY(5, 1), -dblXY(3, 0), dblXY(3, 1), _
                                    myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                    dblArc_Theta, 8, Scale / sngScale, -1)
                ' An even count puts a gap centre at 180°; with 20 teeth that is the gap of tooth
                ' 10. Negating x reflects across the y axis, so each pass draws the partner flank
                ' in the opposite gap, and over all passes every gap receives both flanks.
                Call DrawLine3dRev1(G, myPen, _
                                    -dblXY(2, 0), dblXY(2, 1), _
                                    0, -dblXY(4, 0), dblXY(4, 1), _
                                    0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                    dblArc_Theta * (Math.PI / 180.0), Scale / sngScale, 1)
                'Arc 'Z' at top of canyon
                Call DrawArc3dByCSE(G, myPen, "Z"c, -dblXY(1, 0), dblXY(1, 1), _
                                    -dblXY(2, 0), dblXY(2, 1), -dblXY(0, 0), dblXY(0, 1), _
                                    myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, _
                                    dblArc_Theta, 8, Scale / sngScale, 1)
            End If
        Next intIndex
    End Sub

    ''' <summary>
    ''' Distance from MHD/2 inward to the gap's root line, which DrawToothCutASME places at x =
    ''' MHD/2 − dblThk. DN and DX share the cot(π/N) term, so it cancels and the result reduces to
    ''' pitch·(0.47 + ETIP). The 0.47 is half of the 1.16 − 0.22 gap. For pitch 0.375 and an ETIP of
    ''' 0.05 that is 0.375·0.52 = 0.195.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblThk() As Double
        Get
            Dim dblDN As Double 'min value
            Dim dblDX As Double 'max value
            Dim dblETIP As Double
            ' Lengths are divided by Inch so the constants apply to Inch-scaled values; the return
            ' multiplies by Inch again.
            dblDN = (dblChainPitch / Inch) * (Cotan(Math.PI / intNumberofTeeth) - 1.16)
            dblDX = (dblChainPitch / Inch) * (Cotan(Math.PI / intNumberofTeeth) - 0.22)
            If Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Or _
                Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch Then
                ' ETIP is the Inch-scaled tip radius less a fixed allowance: 0.016 for the two
                ' chains named here and 0.04 for every other chain.
                dblETIP = ((dblSC_TipRadius(Me) / Inch) - 0.016)
                dblDX = dblDX + (dblETIP * dblChainPitch * 2.0 / Inch)
            Else
                dblETIP = ((dblSC_TipRadius(Me) / Inch) - 0.04)
                dblDX = dblDX + (dblETIP * dblChainPitch * 2.0 / Inch)
            End If
            Return ((dblDX - dblDN) / 2.0 * Inch)
        End Get
    End Property

    ''' <summary>
    ''' Full width of the tooth gap at the root line; DrawToothCutASME uses half of it as the
    ''' corner's y. B·sin(π/N) and B·cos(π/N) are the tip-radius centre's coordinates, as in
    ''' GetRtXY_SC. The steps below move that y onto the flank and follow the flank down to the root
    ''' line.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblBW() As Double
        Get
            Dim E As Double
            Dim B As Double
            Dim C As Double
            Dim D As Double
            ' B is half of dblSC_E, the radius on which the tip-radius centre lies, in Inch-scaled
            ' terms.
            E = dblSC_E(Me) / Inch
            B = E * 0.5
            C = B * Math.Sin(Math.PI / intNumberofTeeth)
            ' A flank at angle side that lies dblRt from the centre sits dblRt/cos(side) away from
            ' it measured along y.
            C = C - dblRt / Inch / Math.Cos(dblSC_SideAngle_Rad)
            D = B * Math.Cos(Math.PI / intNumberofTeeth) - (MHD / 2.0 / Inch - dblThk / Inch)
            C = C - D * Math.Tan(dblSC_SideAngle_Rad)
            ' D is the radial drop from the centre to the root line, and D·tan(side) is how far
            ' the flank moves in y over that drop. Doubling gives the full width, and Inch
            ' restores the sprocket's units.
            C = C * 2.0 * Inch
            Return C
        End Get
    End Property

    ''' <summary>
    ''' Tip radius used by the tooth drawing and by dblBW. Chain numbers 67 to 83, the range PartCAD
    ''' routes to the B92 tooth entities, use half the chain pitch; every other chain uses
    ''' dblSC_TipRadius.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblRt() As Double
        Get
            If CInt(Chain_Number) >= 67 And CInt(Chain_Number) <= 83 Then
                Return 0.5 * dblChainPitch
            Else
                Return dblSC_TipRadius(Me)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Root fillet radius: 0.1 × chain pitch, e.g. 0.0375 for a 0.375 pitch.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblRb() As Double
        Get
            If Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Or _
                Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_9_52mm_Pitch Then
                Return 0.1 * dblChainPitch
            Else
                Return 0.1 * dblChainPitch
            End If
        End Get
    End Property

    'Routine
    Public Shared Sub GetRtXY(ByVal SP As Sprocket, ByRef RtCntX As Double, ByRef RtCntY As Double)
        ' Finds a tip-radius centre by intersecting a line with a circle. Along the line a point
        ' is (D + C·L, E + F·L). The quadratic below solves for the L that puts it at distance
        ' MHD/2 − dblRt from the axis, so a tip arc of radius dblRt about it reaches MHD/2. dblPA
        ' is in degrees here; it is halved and converted to radians.
        Dim dblPA As Double
        Dim dblMHD As Double
        Dim dblD As Double
        Dim dblC As Double
        Dim dblE As Double
        Dim dblF As Double
        Dim dblRb As Double
        Dim dblL As Double
        Dim dblX As Double
        Dim dblY As Double
        dblPA = SP.dblPA
        dblMHD = SP.MHD / 2.0
        dblD = dblMHD - SP.dblThk - (SP.dblBW / 2.0 / Math.Tan(dblPA / 2.0 * (Math.PI / 180.0))) - (Math.Sin(dblPA / 2.0 * (Math.PI / 180.0)) * SP.dblRt)
        dblC = Math.Cos(dblPA / 2.0 * (Math.PI / 180.0))
        dblE = Math.Cos(dblPA / 2.0 * (Math.PI / 180.0)) * SP.dblRt
        dblF = Math.Sin(dblPA / 2.0 * (Math.PI / 180.0))
        ' This local holds the squared circle radius, not the fillet radius property of the same
        ' name.
        dblRb = (dblMHD - SP.dblRt) ^ 2.0
        ' If evaluating the quadratic raises an error, the assignment is skipped and dblL keeps
        ' its initial zero, which puts the centre at (dblE, dblD).
        On Error Resume Next
        ' This is the larger root of a·L² + b·L + c = 0. Here a = C² + F², which is 1 because C
        ' and F are the cosine and sine of one angle, so the divisor is 2.
        dblL = (((-(2.0 * dblD * dblC + 2.0 * dblE * dblF) + (((2.0 * dblD * dblC + 2.0 * dblE * dblF) ^ 2.0 - 4.0 * (dblC ^ 2.0 + _
         dblF ^ 2.0) * (dblD ^ 2.0 + dblE ^ 2.0 - dblRb)) ^ 0.5))) / (2.0 * (dblC ^ 2.0 + dblF ^ 2.0)))
        On Error GoTo 0
        RtCntX = dblL * Math.Sin(SP.dblSC_SideAngle_Rad) + dblE
        RtCntY = dblD + Math.Cos(SP.dblSC_SideAngle_Rad) * dblL
    End Sub

    'Function
    Public Shared Function dblSC_E(ByVal SP As Sprocket) As Double
        ' Diameter on which the tip-radius centres lie: pitch·(cot(π/N) − 0.22). With 20 teeth and
        ' a 0.375 pitch, cot 9° ≈ 6.3138, giving about 2.2852; GetRtXY_SC, dblBW and
        ' dblSC_TipRadius all halve it.
        Return SP.dblChainPitch * (Cotan(Math.PI / SP.intNumberofTeeth) - 0.22)
    End Function

    'Function
    Public Shared Function dblSC_TipRadius(ByVal SP As Sprocket) As Double
        Dim OPDRadius As Double 'OPD of Sprocket
        Dim PatternAngle As Double 'Angle of Sprocket Pattern
        Dim PRCTY As Double 'Perpendicular Radius Center Tooth Y
        Dim PRCTX As Double 'Perpendicular Radius Center Tooth X
        Dim PRPTY As Double 'Perpendicular Radius Point OPD Y
        Dim PRPTX As Double 'Perpendicular Radius Point OPD X
        Dim SectionAngle As Double 'Angle of Sprocket Section
        Dim SideVertical As Double 'Sprocket Vertical Side
        Dim SideHorizontal As Double 'Sprocket Horizontal Side
        Dim RCPEndY As Double 'Radius Centre Point End Y
        Dim RCPEndX As Double 'Radius Centre Point End X
        Dim IntersectionY As Double 'Intersection Y
        Dim IntersectionX As Double 'Intersection X
        Dim TipRadiusSC As Double
        ' dblOPD adds dblPin, so subtracting it here leaves half of the pin-free OPD expression.
        OPDRadius = (SP.dblOPD() - SP.dblPin()) / 2.0
        ' P = (60° − 360°/N)/2; for 20 teeth this is (60° − 18°)/2 = 21°.
        PatternAngle = (Math.PI / 3.0 - (2.0 * Math.PI / SP.intNumberofTeeth)) / 2.0
        ' PRCT is 0.3125 pitch from the point (OPDRadius, 0), in direction (−sin P, cos P) in (Y,
        ' X) terms.
        PRCTY = OPDRadius - (Math.Sin(PatternAngle) * (0.3125 * SP.dblChainPitch))
        PRCTX = Math.Cos(PatternAngle) * (0.3125 * SP.dblChainPitch)
        ' The fixed 0.1 steps only give each line its second point, and the step has the same
        ' length whatever the pitch.
        PRPTY = PRCTY + (Math.Cos(PatternAngle) * 0.1)  'SC.R5
        PRPTX = PRCTX + (Math.Sin(PatternAngle) * 0.1)  'SC.R5
        SectionAngle = Math.PI / SP.intNumberofTeeth 'SC.R4
        ' The side point is at half of dblSC_E on the half-pitch angle. It is the same point
        ' GetRtXY_SC returns, but with its X and Y names swapped.
        SideVertical = dblSC_E(SP) * Math.Cos(SectionAngle) / 2.0
        SideHorizontal = dblSC_E(SP) * Math.Sin(SectionAngle) / 2.0 'SC.R6
        RCPEndY = SideVertical + (Math.Sin(PatternAngle) * 0.1) 'SC.R7
        RCPEndX = SideHorizontal - (Math.Cos(PatternAngle) * 0.1) 'SC.R7
        'line1: PRCTY,PRCTX to PRPTY,PRPTX - SC.R5
        'line2: SideVertical,SideHorizontal to RCPEndY,RCPEndX - SC.R7
        GetIntersection(PRCTY, PRCTX, PRPTY, PRPTX, SideVertical, SideHorizontal, _
                        RCPEndY, RCPEndX, IntersectionY, IntersectionX)
        ' The Euclidean distance from the side point to the intersection is returned as the tip
        ' radius.
        TipRadiusSC = Math.Sqrt((IntersectionY - SideVertical) ^ 2.0 + (IntersectionX - SideHorizontal) ^ 2.0)
        Return TipRadiusSC
    End Function

    'Private Function
    Private Function dblOPD() As Double
        'Sprocket chain
        If Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Or _
                Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch Then
            ' For the two chains named above the subtracted term is 0.16·pitch·csc(PA − π/N);
            ' other chains use 0.125. dblPA is in degrees and is converted before π/N is
            ' subtracted. Even tooth counts take the pitch diameter minus that term, and dblPin is
            ' added in every case.
            If IsEven(intNumberofTeeth) Then
                Return dblPitchDiameter - (0.16 * dblChainPitch * CSC(dblPA * (Math.PI / 180.0) - Math.PI / intNumberofTeeth)) + dblPin() 'SC.R3
            Else
                Dim E As Double
                Dim F As Double
                ' Odd tooth counts scale the pin-free part by cos(π/(2N)), e.g. cos(π/42) ≈ 0.9972
                ' for 21 teeth.
                E = Math.Cos(Math.PI / 2.0 / intNumberofTeeth)
                F = dblPitchDiameter - (0.16 * dblChainPitch * CSC(dblPA * (Math.PI / 180.0) - Math.PI / intNumberofTeeth))
                Return (E * F) + dblPin() 'SC.R3
            End If
        Else
            If IsEven(intNumberofTeeth) Then
                Return dblPitchDiameter - (0.125 * dblChainPitch * CSC(dblPA * (Math.PI / 180.0) - Math.PI / intNumberofTeeth)) + dblPin() 'SC.R3
            Else
                Dim E As Double
                Dim F As Double
                E = Math.Cos(Math.PI / 2.0 / intNumberofTeeth)
                F = dblPitchDiameter - (0.125 * dblChainPitch * CSC(dblPA * (Math.PI / 180.0) - Math.PI / intNumberofTeeth))
                Return (E * F) + dblPin() 'SC.R3
            End If
        End If
    End Function

    'Function
    Public Function dblPin() As Double
        ' The two chains named here return fixed pin values; every other chain uses 0.625 × chain
        ' pitch, e.g. 0.234375 for a 0.375 pitch.
        If Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Then
            Return 0.1250625
        ElseIf Chain_Number = Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch Then
            Return 3.1765874999999997
        Else
            Return dblChainPitch * 0.625
        End If
    End Function

    'Routine
    Public Shared Sub GetRtXY_SC(ByVal SP As Sprocket, ByRef RtCntX As Double, ByRef RtCntY As Double)
        ' Places the tip-radius centre at radius dblSC_E/2 on the half-pitch angle π/N. With 20
        ' teeth and a 0.375 pitch this is about (1.1285, 0.1787).
        Dim SC_Radius As Double
        Dim SC_Pitch As Double
        SC_Radius = dblSC_E(SP)
        SC_Pitch = Math.PI / SP.intNumberofTeeth
        RtCntX = SC_Radius / 2.0 * Math.Cos(SC_Pitch)
        RtCntY = SC_Radius / 2.0 * Math.Sin(SC_Pitch)
    End Sub

    'Function
    Public ReadOnly Property PartCAD(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As GearTrax.PartFeaturesALL
        Get
            'Local varriable declaration
            Dim dblSC_Degrees As Single
            ' Builds a new PartFeaturesALL describing the sprocket as CAD features: a revolved
            ' body, a tooth cut extruded both ways and patterned around the axis, two hub
            ' revolves, a bore revolve cut, an auxiliary sketch and a keyway. The entity
            ' collections are produced by the col… members during this call, so each read reflects
            ' the sprocket's current values. myAP may be Nothing, which leaves the tooth offset at
            ' zero.
            Dim PartFeatures As New PartFeaturesALL
            Dim AxisLine As LineCI
            Dim dblZOffset As Double
            ' Every revolve in this part is a full 360° turn.
            dblSC_Degrees = 360.0!
            'Initialize local variables
            PartFeatures.Units = Inch
            PartFeatures.PartName = strName
            ' Construction axis from (0,0) to (1,0), held fixed; both the base revolve and the
            ' bore revolve turn about it.
            AxisLine = New LineCI
            AxisLine.Xs = 0.0#
            AxisLine.Ys = 0.0#
            AxisLine.Xe = 1.0#
            AxisLine.Ye = 0
            AxisLine.Restraint(0) = EntitiesCI.Restraints.Fixed
            AxisLine.Construction = True
            'Revolve Base
            PartFeatures.SketchRevolveBase.Axis = AxisLine
            PartFeatures.SketchRevolveBase.Name = Chain_Number.ToString
            PartFeatures.SketchRevolveBase.Degrees = dblSC_Degrees
            PartFeatures.SketchRevolveBase.IsCut = False
            PartFeatures.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            'Tooth Sketch Profile and Extrude Base
            PartFeatures.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            ' Depth1 and Depth2 each take half the total width, so the tooth cut spans the whole
            ' sprocket on both sides of its sketch plane.
            PartFeatures.SketchExtrudeTooth.Depth1 = dblSprocketWidthTotal / 2.0#
            PartFeatures.SketchExtrudeTooth.Depth2 = dblSprocketWidthTotal / 2.0#
            PartFeatures.SketchExtrudeTooth.IsCut = True
            PartFeatures.SketchExtrudeTooth.intSideSE = 2
            ' Cycloidal_Tangential takes precedence over the choice by chain number.
            If Cycloidal_Tangential = True Then
                'Revolve Base
                PartFeatures.SketchRevolveBase.SketchCI.Entities = colANSIRevolveEntities
                PartFeatures.SketchExtrudeTooth.SketchCI.Entities = colCycloidalTangentialToothEntities
            Else
                'ANSI base teeth
                If CInt(Chain_Number) < 29 Then
                    'Revolve Base
                    PartFeatures.SketchRevolveBase.SketchCI.Entities = colANSIRevolveEntities
                    PartFeatures.SketchExtrudeTooth.SketchCI.Entities = colANSIToothEntities(blnForDXF)
                    'ASME base teeth'
                ElseIf CInt(Chain_Number) < 45 Then
                    'Revolve Base
                    PartFeatures.SketchRevolveBase.SketchCI.Entities = colASMERevolveEntities
                    ' Reaching this branch means the chain number is 29 to 44, because lower
                    ' values took the branch above; that order is why the test needs only < 45.
                    PartFeatures.SketchExtrudeTooth.SketchCI.Entities = colASMESilentChainToothEntities(blnForDXF)
                    'ASME B92  base teeth
                ElseIf CInt(Chain_Number) >= 67 And CInt(Chain_Number) <= 74 Then
                    'Revolve Base
                    PartFeatures.SketchRevolveBase.SketchCI.Entities = colANSIRevolveEntities
                    PartFeatures.SketchExtrudeTooth.SketchCI.Entities = colASME_B92_10M_15M_ToothEntities(blnForDXF)
                ElseIf CInt(Chain_Number) >= 75 And CInt(Chain_Number) <= 83 Then
                    'Revolve Base
                    PartFeatures.SketchRevolveBase.SketchCI.Entities = colANSIRevolveEntities
                    PartFeatures.SketchExtrudeTooth.SketchCI.Entities = colASME_B92_10M_15M_ToothEntities(blnForDXF)
                ElseIf CInt(Chain_Number) >= 45 And CInt(Chain_Number) <= 66 Then
                    'DIN base teeth
                    'Revolve Base
                    PartFeatures.SketchRevolveBase.SketchCI.Entities = colDINRevolveEntities
                    PartFeatures.SketchExtrudeTooth.SketchCI.Entities = colDINToothEntities(blnForDXF)
                ElseIf CInt(Chain_Number) >= 84 And CInt(Chain_Number) <= 93 Then
                    'Revolve Base
                    PartFeatures.SketchRevolveBase.SketchCI.Entities = colANSIRevolveEntities
                    ' Chain numbers above 93 match no branch, so neither sketch entity collection
                    ' is assigned here.
                    PartFeatures.SketchExtrudeTooth.SketchCI.Entities = colANSIToothEntities(blnForDXF)
                End If
            End If
            'Base Sketch Common names
            PartFeatures.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
            PartFeatures.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
            'Tooth Extrude
            PartFeatures.SketchExtrudeTooth.Name = "ToothCut" & strName
            'Tooth Offset calculation
            Dim objComponent As Object = Nothing
            ' objComponent is declared Object, and with Option Strict Off its dblMidPlane and Inch
            ' members are resolved at run time.
            If Not myAP Is Nothing Then objComponent = myAP.objComponent
            If Not objComponent Is Nothing Then
                If myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2 Then
                    ' For a joined mate, the offset is this part's mid-plane plus the other
                    ' component's mid-plane rescaled into this part's units: divide by its Inch,
                    ' then multiply by ours. Side 2 uses the negated sum, and other mate types or
                    ' a missing component keep zero.
                    dblZOffset = dblMidPlane + (objComponent.dblMidPlane / objComponent.Inch) * Inch
                    If myAP.intMateType = MateType.Joined_Part_Side_2 Then dblZOffset = -dblZOffset
                End If
            End If
            PartFeatures.SketchExtrudeTooth.Offset = dblZOffset
            PartFeatures.Pattern.Name = "Tooth Pattern, " & intNumberofTeeth.ToString
            PartFeatures.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            ' Angular step in radians, 2π/N: for example 0.3142 for 20 teeth.
            PartFeatures.Pattern.RepeatIncrement = 2.0 * Math.PI / intNumberofTeeth
            ' The pattern radius is half the pitch diameter.
            PartFeatures.Pattern.dblPatternRadius = dblPitchDiameter / 2.0
            PartFeatures.Pattern.PatternType = EntitiesCI.PatternType.Circular
            PartFeatures.Pattern.TeethToPattern = intTeethToPattern
            ' Chain numbers 67 to 83, the same range that uses half-pitch tip radii in dblRt,
            ' switch blnGeoPattern off.
            If CInt(Chain_Number) >= 67 And CInt(Chain_Number) <= 83 Then
                PartFeatures.Pattern.blnGeoPattern = False
            Else
                PartFeatures.Pattern.blnGeoPattern = True
            End If
            'Hub Revolve 1
            PartFeatures.HubRevolve1.SketchCI.Entities = colHubRevolveEntities(1, dblMidPlane)
            PartFeatures.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            PartFeatures.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
            PartFeatures.HubRevolve1.Name = "HubRevolve1"
            PartFeatures.HubRevolve1.Degrees = dblSC_Degrees
            ' A positive hub projection on side 1 makes the hub add material, while zero or
            ' negative makes its revolve a cut; side 2 works the same way.
            If Me.dblHubProjectionSide(1) > 0.0# Then
                PartFeatures.HubRevolve1.IsCut = False
            Else
                PartFeatures.HubRevolve1.IsCut = True
            End If
            'Hub Revolve 2
            PartFeatures.HubRevolve2.SketchCI.Entities = colHubRevolveEntities(2, dblMidPlane)
            PartFeatures.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            PartFeatures.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
            PartFeatures.HubRevolve2.Name = "HubRevolve2"
            PartFeatures.HubRevolve2.Degrees = dblSC_Degrees
            If Me.dblHubProjectionSide(2) > 0.0# Then
                PartFeatures.HubRevolve2.IsCut = False
            Else
                PartFeatures.HubRevolve2.IsCut = True
            End If
            'Bore Cut
            PartFeatures.TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
            PartFeatures.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            PartFeatures.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            PartFeatures.TaperBoreRevolve.Axis = AxisLine
            PartFeatures.TaperBoreRevolve.Degrees = dblSC_Degrees
            PartFeatures.TaperBoreRevolve.IsCut = True
            PartFeatures.TaperBoreRevolve.Name = "BoreRevolveCut"
            'set bore object
            PartFeatures.objBore = Formulas.GetChildBoreObject(Me)
            'Setup Sketch for Auxiliary function 
            PartFeatures.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            PartFeatures.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            PartFeatures.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartFeatures.AuxiliarySketch.Depth1 = 0
            PartFeatures.AuxiliarySketch.Depth2 = 0
            'cut keyway
            PartFeatures.Keyway.SketchCI.Entities = colKeyway(Me, 0)
            PartFeatures.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartFeatures.Keyway.SketchCI.SketchName = "KeywaySketch"
            PartFeatures.Keyway.Name = "Keyway"
            PartFeatures.Keyway.IsCut = True
            'Return results
            Return PartFeatures
        End Get
    End Property

    'Property Collection
    <System.ComponentModel.Browsable(False)> _
    Public Property colANSIRevolveEntities() As Collection
        Get
            'Local variable declaration
            Dim e As Single
            ' Builds the closed half-section profile that is revolved to form an ANSI-style
            ' sprocket body with any number of strands. Strand i is shifted along X by
            ' K(intSeries)·i from the left face at −e. Each strand adds a side line, a chamfer, a
            ' top flat at OD/2, a second chamfer and a descending side. Strands other than the
            ' last drop only to MHD/2 and add a relief line to the next strand, while the last
            ' drops to the axis.
            Dim sngOffset As Single
            Dim i As Short
            Dim myLine As LineCI
            'Initialize local variables
            e = dblSprocketWidthTotal / 2.0
            With Me
                'Remove all existing items from the collection
                If Not m_colRevolveEntities Is Nothing Then
                    'Remove all existing items from the collection
                    For i = 0 To m_colRevolveEntities.Count
                        m_colRevolveEntities.Remove(0)
                    Next i
                End If
                'init
                myLine = New GearTrax.LineCI

                'Add the entities to the collection
                colANSIRevolveEntities = New Collection
                ' Strand indices start at 0, so only the first strand starts its side line on the
                ' axis and gets the named side dimension.
                For i = 0 To intNumberOfStrands - 1
                    sngOffset = .K(intSeries) * i

                    ' First Segment
                    If i = 0 Then
                        'line 1
                        colANSIRevolveEntities.Add(New GearTrax.LineCI)
                        ' Collection indices start at 1, so Item(Count) is the line just added.
                        myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                        'assign the new points
                        myLine.Xs = -e + sngOffset
                        myLine.Ys = 0
                        myLine.Xe = -e + sngOffset
                        ' The side line rises to OD/2 − h1, where the chamfer begins.
                        myLine.Ye = OD / 2.0 - h1
                        'assign the new constraint
                        myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                        'assign the new dimension
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal 'Sprocket Side 1
                        myLine.DimensionPartner(0) = 0
                        myLine.DimensionName(0) = "SprocketSide1"
                        myLine.DimX(0) = myLine.Ye / 2.0
                        myLine.DimY(0) = myLine.Xe * 2.0

                        'Later Segments
                    Else
                        'line 1
                        colANSIRevolveEntities.Add(New GearTrax.LineCI)
                        myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                        'assign the new points
                        myLine.Xs = -e + sngOffset
                        ' Later strands start their side at MHD/2, where the previous strand's
                        ' relief line ends.
                        myLine.Ys = (MHD / 2.0)
                        myLine.Xe = -e + sngOffset
                        myLine.Ye = OD / 2.0 - h1
                        'assign the new constraint
                        myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                        'assign the new dimension
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.Equal 'Previous Sprocket plate width
                        myLine.DimensionPartner(0) = 2
                    End If

                    'subsequent line
                    colANSIRevolveEntities.Add(New GearTrax.LineCI)
                    myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                    'assign the new points
                    myLine.Xs = -e + sngOffset
                    myLine.Ys = OD / 2.0 - h1
                    ' The chamfer spans g across and h1 up, running from the side line to the
                    ' outside radius.
                    myLine.Xe = -e + g + sngOffset
                    myLine.Ye = OD / 2.0
                    'assign the new dimension
                    If i = 0 Then
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal 'Sprocket Chamfer X
                        myLine.DimensionName(0) = "SprocketChamferX"
                        myLine.DimX(0) = myLine.Ye * 2.0
                        myLine.DimY(0) = (myLine.Xe + myLine.Xs) / 2.0
                        myLine.Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthVertical 'Sprocket Chamfer Y
                        myLine.DimensionName(1) = "SprocketChamferY"
                        myLine.DimX(1) = (myLine.Ys + myLine.Ye) / 2.0
                        myLine.DimY(1) = myLine.Xs * 4.0
                    Else
                        ' Each non-final strand adds exactly six lines, the same as the partner
                        ' value 6 used for the later strands' dimensions.
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.Equal 'Sprocket Chamfer
                        myLine.DimensionPartner(0) = 6
                        myLine.Dimension(1) = EntitiesCI.DimensionOrient.Parallel
                        myLine.DimensionPartner(1) = 6
                    End If

                    'subsequent line 
                    colANSIRevolveEntities.Add(New GearTrax.LineCI)
                    myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                    'assign the new points
                    myLine.Xs = -e + g + sngOffset
                    myLine.Ys = OD / 2.0
                    ' The top flat runs between the two chamfers and is dblSprocketWidth − 2g
                    ' long.
                    myLine.Xe = -e + dblSprocketWidth - g + sngOffset
                    myLine.Ye = OD / 2.0
                    'assign the new constraint
                    myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    'assign the new dimension
                    If i = 0 Then
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.Vertical 'Sprocket Outside Radius
                        myLine.DimensionPartner(0) = 0
                        myLine.DimensionName(0) = "SprocketOutsideRadius"
                        myLine.DimX(0) = myLine.Ye * 6.0
                        myLine.DimY(0) = myLine.Xs / 2.0
                        myLine.Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal 'Sprocket tip length
                        myLine.DimensionName(1) = "SprocketTipLength"
                        myLine.DimX(1) = 0.0
                        myLine.DimY(1) = myLine.Ys * 2.0
                    Else
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.Equal 'Sprocket Outside Radius
                        myLine.DimensionPartner(0) = 6
                        myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    End If

                    'subsequent line 
                    colANSIRevolveEntities.Add(New GearTrax.LineCI)
                    myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                    'assign the new points
                    myLine.Xs = -e + dblSprocketWidth - g + sngOffset
                    myLine.Ys = OD / 2.0
                    myLine.Xe = -e + dblSprocketWidth + sngOffset
                    myLine.Ye = OD / 2.0 - h1
                    'assign the new dimension
                    If i = 0 Then
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.Equal 'Sprocket Chamfer
                        myLine.DimensionPartner(0) = 2
                    Else
                        myLine.Dimension(0) = EntitiesCI.DimensionOrient.Equal 'Sprocket Chamfer
                        myLine.DimensionPartner(0) = 6
                        myLine.Dimension(1) = EntitiesCI.DimensionOrient.Parallel
                        myLine.DimensionPartner(1) = 6
                    End If

                    'Subsequent line 
                    If i = intNumberOfStrands - 1 Then
                        ' The last strand drops to the axis at Y = 0; only a single-strand
                        ' sprocket gives this side its named dimension.
                        colANSIRevolveEntities.Add(New GearTrax.LineCI)
                        myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                        'assign the new points
                        myLine.Xs = -e + dblSprocketWidth + sngOffset
                        myLine.Ys = OD / 2.0 - h1
                        myLine.Xe = -e + dblSprocketWidth + sngOffset
                        myLine.Ye = 0
                        'assign the new constraint
                        myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                        'assign the new dimension
                        If intNumberOfStrands = 1 Then
                            myLine.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal 'Sprocket Side 2
                            myLine.DimensionPartner(0) = 0
                            myLine.DimensionName(0) = "SprocketSide2"
                            myLine.DimX(0) = myLine.Ye / 2.0
                            myLine.DimY(0) = myLine.Xe * 2.0
                        End If

                    Else
                        ' A non-final strand descends to MHD/2 and then adds a relief line. With
                        ' two strands the profile has 6 + 5 lines plus the closing line, 12 in
                        ' all.
                        colANSIRevolveEntities.Add(New GearTrax.LineCI)
                        myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                        'assign the new points
                        myLine.Xs = -e + dblSprocketWidth + sngOffset
                        myLine.Ys = OD / 2.0 - h1
                        myLine.Xe = -e + dblSprocketWidth + sngOffset
                        myLine.Ye = MHD / 2.0
                        'assign the new constraint
                        myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                        'assign the new dimension
                        If i = 0 Then
                            myLine.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal 'Sprocket Plate Width
                            myLine.DimensionPartner(0) = 4
                            myLine.DimensionName(0) = "SprocketPlateWidth"
                        End If

                        'subsequent line
                        colANSIRevolveEntities.Add(New GearTrax.LineCI)
                        myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                        'assign the new points
                        myLine.Xs = -e + dblSprocketWidth + sngOffset
                        myLine.Ys = MHD / 2.0
                        ' The relief ends K(intSeries) from this strand's start. That is exactly
                        ' where the next strand's sngOffset puts its side line: −e + K·(i + 1).
                        myLine.Xe = -e + .K(intSeries) + sngOffset
                        myLine.Ye = MHD / 2.0
                        'assign the new constraint
                        myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        If i = 0 Then
                            myLine.Dimension(0) = EntitiesCI.DimensionOrient.Vertical 'Sprocket Relief Radius
                            myLine.DimensionPartner(0) = 0
                            myLine.DimensionName(0) = "SprocketReliefRadius"
                            myLine.Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal 'Sprocket Relief
                            myLine.DimensionName(1) = "SprocketReliefWidth"
                        Else
                            myLine.Dimension(0) = EntitiesCI.DimensionOrient.Colinear 'Sprocket Relief
                            myLine.DimensionPartner(0) = 6
                            myLine.Dimension(1) = EntitiesCI.DimensionOrient.Equal
                            myLine.DimensionPartner(1) = 6
                        End If
                    End If
                Next i

                ' Last Segment
                colANSIRevolveEntities.Add(New GearTrax.LineCI)
                myLine = colANSIRevolveEntities.Item(colANSIRevolveEntities.Count)
                'assign the new points
                myLine.Xs = -e + dblSprocketWidth + sngOffset
                myLine.Ys = 0
                myLine.Xe = -e
                myLine.Ye = 0
                'assign the new constraint
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            End With

        End Get
        Set(ByVal value As Collection)
            ' Set stores the collection into m_colRevolveEntities, the field that each getter
            ' empties before building a new collection.
            m_colRevolveEntities = value
        End Set
    End Property

    ' property collection
    <System.ComponentModel.Browsable(False)> _
    Public Property colASMERevolveEntities() As Collection
        Get
            'Local variable declaration
            Dim e As Single
            ' Builds a closed rectangle for the revolved ASME silent-chain body. It runs from the
            ' axis up to MHD/2 across the full width ±e, as four lines in order: right side up,
            ' top leftward, left side down, then the axis back to the right. Like the ANSI getter,
            ' it returns a new collection on each read.
            Dim i As Short
            Dim myLine As LineCI
            'Initialize local variables
            e = dblSprocketWidthTotal / 2.0
            With Me
                'Remove all existing items from the collection
                If Not m_colRevolveEntities Is Nothing Then
                    'Remove all existing items from the collection
                    For i = 0 To m_colRevolveEntities.Count
                        m_colRevolveEntities.Remove(0)
                    Next i
                End If
                'Create the line
                myLine = New GearTrax.LineCI
                'Add the entities to the collection
                colASMERevolveEntities = New Collection
                'add the entities to the collection
                'line 1
                colASMERevolveEntities.Add(New GearTrax.LineCI)
                myLine = colASMERevolveEntities.Item(colASMERevolveEntities.Count)
                'assign the new points
                myLine.Xs = e
                myLine.Ys = 0
                myLine.Xe = e
                ' The top edge is at MHD/2 with no chamfers, the same radius from which dblThk is
                ' measured inward to the tooth root line.
                myLine.Ye = MHD / 2.0

                'line 2
                colASMERevolveEntities.Add(New GearTrax.LineCI)
                myLine = colASMERevolveEntities.Item(colASMERevolveEntities.Count)
                'assign the new points
                myLine.Xs = e
                myLine.Ys = MHD / 2.0
                myLine.Xe = -e
                myLine.Ye = MHD / 2.0
                'assign the new constraint
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                'line 3
                colASMERevolveEntities.Add(New GearTrax.LineCI)
                myLine = colASMERevolveEntities.Item(colASMERevolveEntities.Count)
                'assign the new points
                myLine.Xs = -e
                myLine.Ys = MHD / 2.0
                myLine.Xe = -e
                myLine.Ye = 0
                'line 4
                colASMERevolveEntities.Add(New GearTrax.LineCI)
                myLine = colASMERevolveEntities.Item(colASMERevolveEntities.Count)
                'assign the new points
                myLine.Xs = -e
                myLine.Ys = 0
                myLine.Xe = e
                myLine.Ye = 0
            End With

        End Get
        Set(ByVal value As Collection)
            m_colRevolveEntities = value
        End Set
    End Property

#End Region
End Class
