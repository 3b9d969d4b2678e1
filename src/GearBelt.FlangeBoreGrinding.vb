' Computes the pitch-dependent geometry of a toothed pulley: tooth width values, the blank outside
' diameter, the flange inset and flange tip positions, the belt widths offered for a pitch, the
' pitch diameter of the DIN 7721 T-series profiles, and the centre of the tooth root fillet. Most
' results are read-only properties that pick a constant or formula by Belt_Pitch and scale lengths
' by Inch; they store nothing and recompute on every read. Several build on each other: dblBlankOD
' adds dblPitchToOD to dblPitchDiameter, dblFlangeTipAtOutside extends dblFlangeTipAtOD, which
' subtracts dblFlangeInset, and GetRtXY reads dblBlankOD and dblBW from the GearBelt passed to it.
' Every property here is marked Browsable(False), which keeps it out of property-grid editing.
Imports System.Math, System.Drawing, System.ComponentModel, System.IO
Imports System.Drawing.Drawing2D, System.Drawing.Printing


Partial Public Class GearBelt
    Inherits HubBore

#Region "gearbelt outside diameters, angles, etc"

    ''' <summary>
    ''' Returns dblBW by pitch. Inch-series pitches get fixed constants, and any pitch without a
    ''' branch (Case Else) gets the same value as XL. The T-series pitches compute the value from
    ''' the pitch diameter, dblRt, dblBr and dblThk. GetRtXY uses half of it.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblBW As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return 0.0369 * Inch
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return 0.028 * Inch
                Case BeltPitch.XL_Pitch_0_200in
                    Return 0.052 * Inch
                Case BeltPitch.L_Pitch_0_375in
                    Return 0.12 * Inch
                Case BeltPitch.H_Pitch_0_500in
                    Return 0.165 * Inch
                Case BeltPitch.XH_Pitch_0_875in
                    Return 0.311 * Inch
                ' VB Case branches do not fall through, so these six empty HTS and HTD branches
                ' leave the Select without a value. Those pitches get 0 from the Return after End
                ' Select, not the T-series formula below.
                Case BeltPitch.HTS_8mm
                Case BeltPitch.HTS_14mm
                Case BeltPitch.HTD_3mm
                Case BeltPitch.HTD_5mm
                Case BeltPitch.HTD_8mm
                Case BeltPitch.HTD_14mm
                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_20_Form_SE_DIN_7721,
                     BeltPitch.T_2_5_Form_N_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    ' With r = (dblPitchDiameter − 2 × dblRt) / 2, Sqrt(r² − (dblBr/2)²) − r is
                    ' the negative depth of a chord of length dblBr across a circle of radius r.
                    ' If dblBr/2 exceeds r, Sqrt returns NaN and the result is NaN.
                    Dim dblValue As Double = Sqrt(((dblPitchDiameter - dblRt * 2) / 2) ^ 2 - (dblBr / 2) ^ 2) - (dblPitchDiameter - dblRt * 2) / 2
                    ' Adds dblThk to that depth, then narrows dblBr by twice the sum times
                    ' Tan(PI/8), i.e. 22.5°. Example with r = 10, dblBr = 4, dblThk = 1: Sqrt(96)
                    ' − 10 = −0.202, then (−0.202 + 1) × 0.4142 × −2 = −0.661, so the result is 4
                    ' − 0.661 = 3.339.
                    dblValue = (dblValue + dblThk) * Tan(PI / 8) * -2 + dblBr
                    Return dblValue
                Case Else
                    Return 0.052 * Inch
            End Select
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Returns the belt pitch length for metric profiles. Each constant is the millimetre pitch
    ''' divided by 25.4 and scaled by Inch; for example, HTD_5mm gives 5 / 25.4 = 0.19685 × Inch.
    ''' The inch-series pitches and the final 20mm case have empty branches. Like any pitch not
    ''' listed, they reach the Return 0 below.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblHTSPitch As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                Case BeltPitch.XXL_Pitch_0_0816in
                Case BeltPitch.XL_Pitch_0_200in
                Case BeltPitch.L_Pitch_0_375in
                Case BeltPitch.H_Pitch_0_500in
                Case BeltPitch.XH_Pitch_0_875in
                Case BeltPitch.HTS_8mm
                    Return 0.31496062992125984 * Inch
                Case BeltPitch.HTS_14mm
                    Return 0.5511811023622047 * Inch
                Case BeltPitch.HTD_3mm
                    Return 0.11811023622047245 * Inch
                Case BeltPitch.HTD_5mm
                    Return 0.1968503937007874 * Inch
                Case BeltPitch.HTD_8mm
                    Return 0.31496062992125984 * Inch
                Case BeltPitch.HTD_14mm
                    Return 0.5511811023622047 * Inch
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return 0.5511811023622047 * Inch
                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return 0.31496062992125984 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return 0.07874015748031496 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return 0.11811023622047245 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return 0.1968503937007874 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return 0.31496062992125984 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return 0.5511811023622047 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_20mm
            End Select
            Return 0
        End Get
    End Property

#End Region

#Region "flange bore grinding calculations"

    ''' <summary>
    ''' Gives a per-pitch fixed offset minus dblFlangeThickness. dblFlangeTipAtOD subtracts this
    ''' value from half the pulley width. Nothing clamps the result, so a flange thicker than the
    ''' offset yields a negative inset.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFlangeInset As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Dim dblValue As Double = 0.053125 * Inch - dblFlangeThickness
                    ' MXL only: with either cast-flange option, the inset becomes the flange
                    ' thickness itself instead of 0.053125 × Inch minus it.
                    If Flange_Creation = FlangeCreation.Cast_Flange Or
                        Flange_Creation = FlangeCreation.Single_Cast_Flange Then
                        dblValue = dblFlangeThickness
                    End If
                    Return dblValue
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return 0.053125 * Inch - dblFlangeThickness
                Case BeltPitch.XL_Pitch_0_200in
                    Return 0.078125 * Inch - dblFlangeThickness
                Case BeltPitch.L_Pitch_0_375in
                    Return 0.09375 * Inch - dblFlangeThickness
                Case BeltPitch.H_Pitch_0_500in
                    Return 5 / 32 * Inch - dblFlangeThickness
                Case BeltPitch.XH_Pitch_0_875in
                    ' XH picks its offset by comparing dblBeltWidth with plain 2, 3 and 4. Case
                    ' clauses are tested in order, so a width of 2.5 matches Is <= 3 and returns
                    ' 1/4 × Inch − thickness. Anything above 4 drops back to 5/32 × Inch −
                    ' thickness.
                    Select Case dblBeltWidth
                        Case Is <= 2 : Return 7 / 32 * Inch - dblFlangeThickness
                        Case Is <= 3 : Return 1 / 4 * Inch - dblFlangeThickness
                        Case Is <= 4 : Return 9 / 32 * Inch - dblFlangeThickness
                        Case Else : Return 5 / 32 * Inch - dblFlangeThickness
                    End Select
                Case BeltPitch.HTS_8mm
                    Return (0.25 / 2) * Inch - dblFlangeThickness
                Case BeltPitch.HTS_14mm
                    Return 5 / 32 * Inch - dblFlangeThickness
                Case BeltPitch.HTD_3mm
                    Return 0.06 * Inch - dblFlangeThickness
                Case BeltPitch.HTD_5mm
                    Return 0.095 * Inch - dblFlangeThickness
                Case BeltPitch.HTD_8mm
                    Return 0.125 * Inch - dblFlangeThickness
                Case BeltPitch.HTD_14mm
                    Return 0.196850393 * Inch - dblFlangeThickness
                ' The T-series branches return a small constant and do not subtract
                ' dblFlangeThickness, so for these pitches the inset does not change with flange
                ' thickness.
                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 0.00039370078740157485 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                    Return 0.00039370078740157485 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                    Return 0.00039370078740157485 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    Return 0.00039370078740157485 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return 0.06 * Inch - dblFlangeThickness
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return 0.06 * Inch - dblFlangeThickness
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return 0.095 * Inch - dblFlangeThickness
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return 0.125 * Inch - dblFlangeThickness
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return 0.196850393 * Inch - dblFlangeThickness
                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return 0.125 * Inch - dblFlangeThickness
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return 0.196850393 * Inch - dblFlangeThickness
                ' Pitches without a branch fall here, including the one 20mm profile not listed
                ' above.
                Case Else
                    Return 3 / 32 * Inch - dblFlangeThickness
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Takes dblPitchDiameter and removes dblFlangeThickness × Tan(dblFlangeAngle / 2) from each
    ''' side. Math.Tan expects radians, so dblFlangeAngle is used as radians here, unlike dblPA,
    ''' which GetRtXY converts from degrees. With an angle of 0 the result equals the pitch
    ''' diameter.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFlangeDiaAtOutsideBend As Double
        Get
            Return dblPitchDiameter - Tan(dblFlangeAngle / 2) * dblFlangeThickness * 2
        End Get
    End Property

    ''' <summary>
    ''' Shrinks dblFlangeOD by dblFlangeThickness × Sin(dblFlangeAngle) on each side. For example,
    ''' an angle of 0.5 rad and a thickness of 0.03 remove 2 × 0.479 × 0.03 = 0.0288 from the
    ''' diameter.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFlangeTipDiaAtOutside As Double
        Get
            Return dblFlangeOD - Sin(dblFlangeAngle) * dblFlangeThickness * 2
        End Get
    End Property

    ''' <summary>
    ''' Adds Cos(dblFlangeAngle) × dblFlangeThickness to dblFlangeTipAtOD. It is measured the same
    ''' way as that property, so it depends on dblFlangeInset and dblPulleyWidth through it.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFlangeTipAtOutside As Double
        Get
            Return dblFlangeTipAtOD + Cos(dblFlangeAngle) * dblFlangeThickness
        End Get
    End Property

    ''' <summary>
    ''' Starts at half of dblPulleyWidth, steps in by dblFlangeInset and dblFlangeThickness, then
    ''' adds half of dblPitchToFlangeOD times Tan(dblFlangeAngle). Most dblFlangeInset branches
    ''' already subtract the thickness, so the thickness cancels there. With width 1, a 0.08 offset
    ''' and angle 0, the result is 0.5 − 0.08 = 0.42 whatever the thickness.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFlangeTipAtOD As Double
        Get
            Return dblPulleyWidth / 2 - dblFlangeInset - dblFlangeThickness + (dblPitchToFlangeOD / 2) * Tan(dblFlangeAngle)
        End Get
    End Property

    ''' <summary>
    ''' Every value dblPitchToOD returns is negative, including the HTD clearance cases, so the
    ''' blank OD is always smaller than the pitch diameter. GetRtXY uses half of it as the outer
    ''' radius.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblBlankOD As Double
        Get
            Return dblPitchDiameter + dblPitchToOD
        End Get
    End Property

    ''' <summary>
    ''' Returns, per pitch, the signed diameter difference that dblBlankOD adds to dblPitchDiameter.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchToOD As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return -0.01968545 * Inch
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return -0.0144 * Inch
                Case BeltPitch.XL_Pitch_0_200in
                    Return -0.02 * Inch
                Case BeltPitch.L_Pitch_0_375in
                    Return -0.03 * Inch
                Case BeltPitch.H_Pitch_0_500in
                    Return -0.054 * Inch
                Case BeltPitch.XH_Pitch_0_875in
                    Return -0.11 * Inch
                ' The HTS constants are doubled before return, giving about −0.054 × Inch for 8mm
                ' and −0.11 × Inch for 14mm.
                Case BeltPitch.HTS_8mm
                    Return -0.027007874015748036 * Inch * 2
                Case BeltPitch.HTS_14mm
                    Return -0.05500000000000001 * Inch * 2
                Case BeltPitch.HTD_3mm
                    Return -0.03 * Inch
                Case BeltPitch.HTD_5mm
                    Return -0.045 * Inch
                Case BeltPitch.HTD_8mm
                    ' HTD 8mm starts from twice dblToothHeight and adds back a per-tooth-count
                    ' clearance in millimetres, divided by 25.4. Counts outside 28–33 get no
                    ' clearance. For example, 30 teeth gives −0.054 × Inch + (0.11 / 25.4) × Inch
                    ' = −0.04967 × Inch.
                    Dim dblToothHeight As Double = 0.027
                    Dim dblClearance As Double = 0
                    Select Case intNumberOfTeeth
                        Case Is = 28
                            dblClearance = 0.15
                        Case Is = 29
                            dblClearance = 0.14
                        Case Is = 30
                            dblClearance = 0.11
                        Case Is = 31
                            dblClearance = 0.08
                        Case Is = 32
                            dblClearance = 0.04
                        Case Is = 33
                            dblClearance = 0.02
                        Case Else
                            dblClearance = 0.0
                    End Select
                    Return -(((dblToothHeight * 2)) * Inch) + (dblClearance / 25.4) * Inch
                ' HTD 14mm uses the same formula with a 0.055 base and a clearance table for 28–40
                ' teeth. For example, 36 teeth gives −0.11 × Inch + (0.04 / 25.4) × Inch ≈
                ' −0.10843 × Inch. Other counts give −0.11 × Inch.
                Case BeltPitch.HTD_14mm
                    Dim dblToothHeight As Double = 0.055
                    Dim dblClearance As Double = 0
                    Select Case intNumberOfTeeth
                        Case Is = 28
                            dblClearance = 0.13
                        Case Is = 29
                            dblClearance = 0.13
                        Case Is = 30
                            dblClearance = 0.09
                        Case Is = 31
                            dblClearance = 0.09
                        Case Is = 32
                            dblClearance = 0.07
                        Case Is = 33
                            dblClearance = 0.08
                        Case Is = 34
                            dblClearance = 0.06
                        Case Is = 35
                            dblClearance = 0.05
                        Case Is = 36
                            dblClearance = 0.04
                        Case Is = 37
                            dblClearance = 0.04
                        Case Is = 38
                            dblClearance = 0.05
                        Case Is = 39
                            dblClearance = 0.04
                        Case Is = 40
                            dblClearance = 0.03
                        Case Else
                            dblClearance = 0.0
                    End Select
                    Return -(((dblToothHeight * 2)) * Inch) + (dblClearance / 25.4) * Inch
                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                    Return -0.023622 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                    Return -0.03937 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                    Return -0.073228346 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    Return -(3 / 25.4) * Inch
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return -0.0201666 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return -0.0301 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return -0.0451 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return -0.0541 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return -0.1101 * Inch
                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return -0.0631 * Inch
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return -0.1101 * Inch
                ' Pitches not listed here get −0.02 in.
                Case Else
                    Return -0.02 * Inch
            End Select
        End Get
    End Property

#End Region

#Region "setting new belt width"

    ''' <summary>
    ''' Builds display labels for the belt widths offered with a pitch: inch pitches in inches to
    ''' three decimals, metric pitches in whole millimetres. The pitch is read from
    ''' DefaultGTX.objGearBelt01, not from this instance's Belt_Pitch, so every GearBelt returns the
    ''' list for that object. A new array is built on each read.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property BeltWidths As String()
        Get
            Dim endtsString As String() = Nothing
            ' A pitch with no branch leaves endtsString as Nothing, so callers receive Nothing
            ' rather than an empty array.
            Select Case DefaultGTX.objGearBelt01.Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    endtsString = {"0.125in Belt Width", "0.188in Belt Width", "0.250in Belt Width", "0.313in Belt Width", "0.375in Belt Width"}
                Case BeltPitch.XXL_Pitch_0_0816in
                    endtsString = {"0.125in Belt Width", "0.188in Belt Width", "0.250in Belt Width", "0.625in Belt Width"}
                Case BeltPitch.XL_Pitch_0_200in
                    endtsString = {"0.250in Belt Width", "0.375in Belt Width"}
                Case BeltPitch.L_Pitch_0_375in
                    endtsString = {"0.500in Belt Width", "0.750in Belt Width", "1.000in Belt Width"}
                Case BeltPitch.H_Pitch_0_500in
                    endtsString = {"0.750in Belt Width", "1.000in Belt Width", "1.500in Belt Width", "2.000in Belt Width", "3.000in Belt Width"}
                Case BeltPitch.XH_Pitch_0_875in
                    endtsString = {"2.000in Belt Width", "3.000in Belt Width", "4.000in Belt Width"}
                Case BeltPitch.HTS_8mm
                    endtsString = {"20mm Belt Width", "30mm Belt Width", "50mm Belt Width", "85mm Belt Width"}
                Case BeltPitch.HTS_14mm
                    endtsString = {"40mm Belt Width", "55mm Belt Width", "85mm Belt Width", "115mm Belt Width", "170mm Belt Width"}
                Case BeltPitch.HTD_3mm
                    endtsString = {"6mm Belt Width", "9mm Belt Width", "15mm Belt Width"}
                Case BeltPitch.HTD_5mm
                    endtsString = {"9mm Belt Width", "15mm Belt Width", "25mm Belt Width"}
                Case BeltPitch.HTD_8mm
                    endtsString = {"20mm Belt Width", "30mm Belt Width", "50mm Belt Width", "85mm Belt Width"}
                Case BeltPitch.HTD_14mm
                    endtsString = {"40mm Belt Width", "55mm Belt Width", "85mm Belt Width", "115mm Belt Width", "170mm Belt Width"}
                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                    endtsString = {"4mm Belt Width", "6mm Belt Width", "10mm Belt Width"}
                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                    endtsString = {"6mm Belt Width", "10mm Belt Width", "16mm Belt Width", "25mm Belt Width"}
                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                    endtsString = {"16mm Belt Width", "25mm Belt Width", "32mm Belt Width", "50mm Belt Width"}
                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    endtsString = {"32mm Belt Width", "50mm Belt Width", "75mm Belt Width", "100mm Belt Width"}
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    endtsString = {"4mm Belt Width", "6mm Belt Width", "9mm Belt Width"}
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    endtsString = {"6mm Belt Width", "9mm Belt Width", "15mm Belt Width"}
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    endtsString = {"9mm Belt Width", "15mm Belt Width", "25mm Belt Width"}
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    endtsString = {"20mm Belt Width", "30mm Belt Width", "50mm Belt Width", "85mm Belt Width"}
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    endtsString = {"40mm Belt Width", "55mm Belt Width", "85mm Belt Width", "115mm Belt Width", "170mm Belt Width"}
                Case BeltPitch.Gates_PowerGrip_GT_20mm
                    endtsString = {"115mm Belt Width", "170mm Belt Width", "230mm Belt Width", "290mm Belt Width", "340mm Belt Width"}
                Case BeltPitch.Gates_PolyChain_GT_8mm
                    endtsString = {"12mm Belt Width", "21mm Belt Width", "36mm Belt Width", "62mm Belt Width"}
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    endtsString = {"20mm Belt Width", "37mm Belt Width", "68mm Belt Width", "90mm Belt Width", "125mm Belt Width"}
            End Select
            Return endtsString
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Looks up a millimetre value for the T-series profile and tooth count, adds the profile's
    ''' groove allowance, and converts the sum to inches scaled by Inch. Tooth counts missing from a
    ''' table fall back to teeth × pitch / PI minus that same allowance. Once the allowance is added
    ''' back, the fallback equals teeth × pitch / PI exactly.
    ''' </summary>
    Public Function GetDIN7721PitchDiameter() As Double
        'found at: http://www.blackrubber.net/a-variety-of-shaped-belt/timing-belt.html#din77211
        Dim dblPitchLinePerimeter As Double
        Select Case Belt_Pitch
            Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                Select Case intNumberOfTeeth
                    Case 10 : dblPitchLinePerimeter = 7.45
                    Case 11 : dblPitchLinePerimeter = 8.25
                    Case 12 : dblPitchLinePerimeter = 9.0
                    Case 13 : dblPitchLinePerimeter = 9.8
                    Case 14 : dblPitchLinePerimeter = 10.6
                    Case 15 : dblPitchLinePerimeter = 11.4
                    Case 16 : dblPitchLinePerimeter = 12.2
                    Case 17 : dblPitchLinePerimeter = 13.0
                    Case 18 : dblPitchLinePerimeter = 13.8
                    Case 19 : dblPitchLinePerimeter = 14.6
                    Case 20 : dblPitchLinePerimeter = 15.4
                    Case 22 : dblPitchLinePerimeter = 17.0
                    Case 25 : dblPitchLinePerimeter = 19.35
                    Case 28 : dblPitchLinePerimeter = 21.75
                    Case 32 : dblPitchLinePerimeter = 24.95
                    Case 36 : dblPitchLinePerimeter = 28.15
                    Case 40 : dblPitchLinePerimeter = 31.3
                    Case 48 : dblPitchLinePerimeter = 37.7
                    Case 60 : dblPitchLinePerimeter = 47.25
                    Case 72 : dblPitchLinePerimeter = 56.8
                    Case 84 : dblPitchLinePerimeter = 66.35
                    Case 96 : dblPitchLinePerimeter = 75.9
                End Select
                ' Fallback example, 30 teeth: 30 × 2.5 / PI = 23.873, minus 0.6 = 23.273, and the
                ' 0.6 added later restores 23.873 mm. A tooth count of 0 gives −0.6 here, not 0,
                ' so it passes the dummy check and still returns (−0.6 + 0.6) / 25.4 = 0.
                If dblPitchLinePerimeter = 0 Then
                    dblPitchLinePerimeter = (intNumberOfTeeth * 2.5) / PI
                    dblPitchLinePerimeter = dblPitchLinePerimeter - 0.6
                End If
            Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                Select Case intNumberOfTeeth
                    Case 10 : dblPitchLinePerimeter = 15.05
                    Case 11 : dblPitchLinePerimeter = 16.65
                    Case 12 : dblPitchLinePerimeter = 18.25
                    Case 13 : dblPitchLinePerimeter = 19.85
                    Case 14 : dblPitchLinePerimeter = 21.45
                    Case 15 : dblPitchLinePerimeter = 23.05
                    Case 16 : dblPitchLinePerimeter = 24.6
                    Case 17 : dblPitchLinePerimeter = 26.2
                    Case 18 : dblPitchLinePerimeter = 27.8
                    Case 19 : dblPitchLinePerimeter = 29.4
                    Case 20 : dblPitchLinePerimeter = 31.0
                    Case 22 : dblPitchLinePerimeter = 34.15
                    Case 25 : dblPitchLinePerimeter = 38.95
                    Case 28 : dblPitchLinePerimeter = 43.75
                    Case 32 : dblPitchLinePerimeter = 50.1
                    Case 36 : dblPitchLinePerimeter = 56.45
                    Case 40 : dblPitchLinePerimeter = 62.85
                    Case 48 : dblPitchLinePerimeter = 75.55
                    Case 60 : dblPitchLinePerimeter = 94.65
                    Case 72 : dblPitchLinePerimeter = 113.75
                    Case 84 : dblPitchLinePerimeter = 132.9
                    Case 96 : dblPitchLinePerimeter = 152.0
                End Select
                ' Each fallback subtracts the amount that dblAddGroove later adds back for its
                ' profile: 0.6 for T2.5, 1 for T5, 2 for T10 and 3 for T20.
                If dblPitchLinePerimeter = 0 Then
                    dblPitchLinePerimeter = (intNumberOfTeeth * 5) / PI
                    dblPitchLinePerimeter = dblPitchLinePerimeter - 1
                End If
            ' Table example, T10 with 20 teeth: 61.8 + 2 = 63.8 mm, and 63.8 / 25.4 = 2.5118 ×
            ' Inch.
            Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                Select Case intNumberOfTeeth
                    Case 12 : dblPitchLinePerimeter = 36.35
                    Case 13 : dblPitchLinePerimeter = 39.55
                    Case 14 : dblPitchLinePerimeter = 42.7
                    Case 15 : dblPitchLinePerimeter = 45.9
                    Case 16 : dblPitchLinePerimeter = 49.1
                    Case 17 : dblPitchLinePerimeter = 52.25
                    Case 18 : dblPitchLinePerimeter = 55.45
                    Case 19 : dblPitchLinePerimeter = 58.65
                    Case 20 : dblPitchLinePerimeter = 61.8
                    Case 22 : dblPitchLinePerimeter = 68.2
                    Case 25 : dblPitchLinePerimeter = 77.75
                    Case 28 : dblPitchLinePerimeter = 87.25
                    Case 32 : dblPitchLinePerimeter = 100.0
                    Case 36 : dblPitchLinePerimeter = 112.75
                    Case 40 : dblPitchLinePerimeter = 125.45
                    Case 48 : dblPitchLinePerimeter = 150.95
                    Case 60 : dblPitchLinePerimeter = 189.15
                    Case 72 : dblPitchLinePerimeter = 227.3
                    Case 84 : dblPitchLinePerimeter = 265.5
                    Case 96 : dblPitchLinePerimeter = 303.7
                End Select
                If dblPitchLinePerimeter = 0 Then
                    dblPitchLinePerimeter = (intNumberOfTeeth * 10) / PI
                    dblPitchLinePerimeter = dblPitchLinePerimeter - 2
                End If
            Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                Select Case intNumberOfTeeth
                    Case 15 : dblPitchLinePerimeter = 92.65
                    Case 16 : dblPitchLinePerimeter = 99.0
                    Case 17 : dblPitchLinePerimeter = 105.35
                    Case 18 : dblPitchLinePerimeter = 111.75
                    Case 19 : dblPitchLinePerimeter = 118.1
                    Case 20 : dblPitchLinePerimeter = 124.46
                    Case 22 : dblPitchLinePerimeter = 137.2
                    Case 25 : dblPitchLinePerimeter = 156.3
                    Case 28 : dblPitchLinePerimeter = 175.4
                    Case 32 : dblPitchLinePerimeter = 200.85
                    Case 36 : dblPitchLinePerimeter = 226.35
                    Case 40 : dblPitchLinePerimeter = 251.8
                    Case 48 : dblPitchLinePerimeter = 302.7
                    Case 60 : dblPitchLinePerimeter = 379.1
                    Case 72 : dblPitchLinePerimeter = 455.5
                    Case 84 : dblPitchLinePerimeter = 531.9
                    Case 96 : dblPitchLinePerimeter = 608.3
                End Select
                If dblPitchLinePerimeter = 0 Then
                    dblPitchLinePerimeter = (intNumberOfTeeth * 20) / PI
                    dblPitchLinePerimeter = dblPitchLinePerimeter - 3
                End If
        End Select
        ' For any tooth count, each T-series branch leaves a nonzero value. Only pitches outside
        ' the T-series arrive here with 0.
        If dblPitchLinePerimeter = 0 Then Return 0 'this is a dummy belt
        ' The SE and N forms of the same size share one allowance.
        Dim dblAddGroove As Double
        Select Case Belt_Pitch
            Case BeltPitch.T_2_5_Form_SE_DIN_7721 : dblAddGroove = 0.6
            Case BeltPitch.T_5_Form_SE_DIN_7721 : dblAddGroove = 1
            Case BeltPitch.T_10_Form_SE_DIN_7721 : dblAddGroove = 2
            Case BeltPitch.T_20_Form_SE_DIN_7721 : dblAddGroove = 3
            Case BeltPitch.T_2_5_Form_N_DIN_7721 : dblAddGroove = 0.6
            Case BeltPitch.T_5_Form_N_DIN_7721 : dblAddGroove = 1
            Case BeltPitch.T_10_Form_N_DIN_7721 : dblAddGroove = 2
            Case BeltPitch.T_20_Form_N_DIN_7721 : dblAddGroove = 3
            Case Else : MsgBox("DIN 7721 Type not found.")
        End Select
        'The length should be converted from millimeter to inch
        Return ((dblPitchLinePerimeter + 1 * dblAddGroove) / 25.4) * Inch
    End Function

    ''' <summary>
    ''' Returns, through RtCntX and RtCntY, the centre of a circle of radius dblRt that touches the
    ''' blank outside circle from inside. The centre lies where the circle of radius dblBlankOD/2 −
    ''' dblRt, centred on the pulley axis, meets a line through (dblRtCos, dblOffset) tilted from
    ''' the Y axis by half of dblPA. dblPA is in degrees, so each trig call converts it with PI/180.
    ''' </summary>
    Public Shared Sub GetRtXY(ByVal GB As GearBelt, ByRef RtCntX As Double, ByRef RtCntY As Double)

        Dim dblOffset As Double, dblCos As Double, dblRtCos As Double, dblSin As Double, dblRadiusSq As Double, dblRoot As Double

        ' Starts from the blank radius and subtracts dblThk, then (dblBW/2) / Tan(half angle),
        ' then Sin(half angle) × dblRt. The result is the Y coordinate where the line starts.
        dblOffset = (GB.dblBlankOD / 2) - (GB.dblThk) - ((GB.dblBW / 2) / (Tan(((GB.dblPA / 2)) * PI / 180))) - (Sin(((GB.dblPA / 2)) * PI / 180) * GB.dblRt)
        ' With dblPA = 40, every trig call uses 20° = 0.3491 rad, so cos = 0.9397 and sin =
        ' 0.3420.
        dblCos = Cos(((GB.dblPA / 2) * PI / 180))
        dblRtCos = (Cos(((GB.dblPA / 2)) * PI / 180)) * GB.dblRt
        dblSin = Sin(((GB.dblPA / 2)) * PI / 180)
        ' Squared radius of the circle the centre must lie on.
        dblRadiusSq = ((GB.dblBlankOD / 2) - GB.dblRt) ^ 2
        ' With On Error Resume Next, an error in the next assignment lets control continue with
        ' dblRoot still at its default 0.
        On Error Resume Next
        ' Solves a t² + b t + c = 0 for the distance t along the line. Here a = cos² + sin² (1 up
        ' to rounding), b = 2(dblOffset·cos + dblRtCos·sin) and c = dblOffset² + dblRtCos² −
        ' dblRadiusSq. Taking the + root picks the farther of the two intersections. A negative
        ' discriminant makes ^ 0.5 return NaN, which then flows into both outputs.
        dblRoot = ((-(((2 * dblOffset) * dblCos) + ((2 * dblRtCos) * dblSin)) + ((((((2 * dblOffset) * dblCos) + ((2 * dblRtCos) * dblSin)) ^ 2) - ((4 * ((dblCos ^ 2) + (dblSin ^ 2))) * ((dblOffset ^ 2) + (dblRtCos ^ 2) - dblRadiusSq))) ^ 0.5)) / (2 * ((dblCos ^ 2) + (dblSin ^ 2))))
        ' Restores normal error handling for the rest of the Sub.
        On Error GoTo 0
        ' The point at distance dblRoot along the line: x = dblRoot·sin + dblRtCos and y =
        ' dblOffset + dblRoot·cos. Then x² + y² = dblRadiusSq, the equation solved above.
        RtCntX = (dblRoot * Sin(((GB.dblPA / 2)) * PI / 180) + dblRtCos)
        RtCntY = (dblOffset + Cos(((GB.dblPA / 2)) * PI / 180) * dblRoot)

    End Sub

End Class
