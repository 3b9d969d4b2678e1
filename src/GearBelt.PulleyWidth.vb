' Works out the face width of a toothed-belt pulley and the tooth-profile dimensions (tip and root
' radii, an angle value, radial tooth depth, pitch-line tooth thickness, trapezoid bottom width)
' from the selected Belt_Pitch, the belt width, the tooth count and the flange settings. Every
' property is a read-only lookup or a short formula recomputed on each read. Nothing is cached, so
' changing Belt_Pitch, dblBeltWidth, Flange_Creation or intNumberOfTeeth changes the next read at
' once. Inch-series pitches take belt widths in inches, and metric pitches take them in
' millimetres that are divided by 25.4 before scaling by Inch. The diameter properties build on
' dblThk and dblBlankOD, and dblMidPlane builds on dblPulleyWidth.
Option Explicit On
Option Strict Off

Imports Gear3DWorld


Partial Public Class GearBelt
    Inherits HubBore

#Region " props "

    ''' <summary>
    ''' Browsable(False) hides this and every property below from a PropertyGrid. The getter picks a
    ''' width from a per-pitch table keyed on dblBeltWidth, or builds it from tooth width, flange
    ''' inset and flange thickness. An out-of-range width has a side effect: it writes a default
    ''' label into Belt_Width, so reading this property can change the model. The setter discards
    ''' its value, so assigning to this property has no effect.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property dblPulleyWidth() As Double
        Get
            ' Arms are tested in order, and each inner Case Is <= chain takes the first bound the
            ' width does not exceed, so bounds must stay in ascending order.
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    ' With either cast-flange option, an MXL pulley is its tooth width plus two
                    ' flange thicknesses. No inset is added, unlike the HTD and metric flanged
                    ' arms below.
                    If Flange_Creation = FlangeCreation.Cast_Flange Or Flange_Creation = FlangeCreation.Single_Cast_Flange Then
                        Return dblFlangeThickness * 2 + dblToothWidth
                    Else
                        ' Here dblBeltWidth is in inches. For example, 0.2 fails <= 0.188 but
                        ' passes <= 0.25, which gives 0.389 in.
                        Select Case dblBeltWidth
                            Case Is <= 0.125
                                Return 0.26 * Inch
                            ' The 0.188 and 0.25 bounds return the same width, as do 0.313 and
                            ' 0.375. They are kept as separate arms so the table lists every stock
                            ' width.
                            Case Is <= 0.188
                                Return 0.389 * Inch
                            Case Is <= 0.25
                                Return 0.389 * Inch
                            Case Is <= 0.313
                                Return 0.514 * Inch
                            Case Is <= 0.375
                                Return 0.514 * Inch
                            Case Else
                                ' Widths above 0.375 in reset the Belt_Width label to 0.313in, and
                                ' the width returned matches that label's arm.
                                Belt_Width = "0.313in Belt Width"
                                Return 0.514 * Inch
                        End Select
                    End If
                ' XXL does not check Flange_Creation, so it always uses the belt-width table.
                Case BeltPitch.XXL_Pitch_0_0816in

                    Select Case dblBeltWidth
                        Case Is <= 0.125
                            Return 0.26 * Inch
                        Case Is <= 0.188
                            Return 0.389 * Inch
                        Case Is <= 0.25
                            Return 0.389 * Inch
                        ' A width anywhere from just over 0.25 up to 0.625 in maps to 0.764 in, so
                        ' there is no step for the sizes in between.
                        Case Is <= 0.625
                            Return 0.764 * Inch
                        Case Else
                            ' Above 0.625 in, the label falls back to 0.250in and the width to
                            ' that arm's 0.389 in.
                            Belt_Width = "0.250in Belt Width"
                            Return 0.389 * Inch
                    End Select

                Case BeltPitch.XL_Pitch_0_200in

                    ' XL ignores belt width and flange settings and returns one fixed width.
                    Return 0.5625 * Inch

                Case BeltPitch.L_Pitch_0_375in

                    ' L widths are in inches. For example, 0.6 fails <= 0.5 and passes <= 0.75,
                    ' which gives 1 in.
                    Select Case dblBeltWidth

                        Case Is <= 0.5
                            Return 0.75 * Inch
                        Case Is <= 0.75
                            Return 1 * Inch
                        Case Is <= 1
                            Return 1.25 * Inch
                        Case Else

                            ' Widths over 1 in fall back to the 0.500in label and its 0.75 in
                            ' width.
                            Belt_Width = "0.500in Belt Width"
                            Return 0.75 * Inch

                    End Select

                Case BeltPitch.H_Pitch_0_500in

                    ' The first two bounds share 1.3125 in, so any H belt up to 1 in gets the same
                    ' face width.
                    Select Case dblBeltWidth
                        Case Is <= 0.75
                            Return 1.3125 * Inch
                        Case Is <= 1
                            Return 1.3125 * Inch
                        Case Is <= 1.5
                            Return 1.8125 * Inch
                        Case Is <= 2
                            Return 2.34375 * Inch
                        Case Is <= 3
                            Return 3.375 * Inch
                        Case Else
                            ' Over 3 in, the label resets to 1.000in and the width to the 1.3125
                            ' in that the first arms give.
                            Belt_Width = "1.000in Belt Width"
                            Return 1.3125 * Inch
                    End Select

                Case BeltPitch.XH_Pitch_0_875in

                    ' XH widths over 4 in fall back to the 2.000in label and its 2.5625 in face.
                    Select Case dblBeltWidth
                        Case Is <= 2
                            Return 2.5625 * Inch
                        Case Is <= 3
                            Return 3.625 * Inch
                        Case Is <= 4
                            Return 4.6875 * Inch
                        Case Else
                            Belt_Width = "2.000in Belt Width"
                            Return 2.5625 * Inch
                    End Select

                Case BeltPitch.HTS_8mm

                    ' HTS widths are compared as millimetres, but the results are inch constants
                    ' scaled by Inch. For example, 25 mm gives 1.5 in.
                    Select Case dblBeltWidth
                        Case Is <= 20
                            Return 1.125 * Inch
                        Case Is <= 30
                            Return 1.5 * Inch
                        Case Is <= 50
                            Return 2.375 * Inch
                        Case Is <= 85
                            Return 3.75 * Inch
                        Case Else

                            ' Above 85 mm, the label becomes 20mm and the width becomes the 20 mm
                            ' arm's 1.125 in.
                            Belt_Width = "20mm Belt Width"
                            Return 1.125 * Inch

                    End Select

                Case BeltPitch.HTS_14mm

                    ' HTS 14mm follows the same millimetre-in, inch-out pattern. For example, 60
                    ' mm fails <= 55 and passes <= 85, which gives 4 in.
                    Select Case dblBeltWidth
                        Case Is <= 40
                            Return 2.125 * Inch
                        Case Is <= 55
                            Return 2.75 * Inch
                        Case Is <= 85
                            Return 4 * Inch
                        Case Is <= 115
                            Return 5.25 * Inch
                        Case Is <= 170
                            Return 7.375 * Inch
                        Case Else

                            Belt_Width = "40mm Belt Width"
                            Return 2.125 * Inch

                    End Select

                Case BeltPitch.HTD_3mm, BeltPitch.HTD_5mm, BeltPitch.HTD_8mm, BeltPitch.HTD_14mm

                    ' HTD pitches ignore belt width and the table altogether. The face is tooth
                    ' width plus two insets plus two flange thicknesses, whatever Flange_Creation
                    ' is.
                    Return dblToothWidth + dblFlangeInset * 2 + dblFlangeThickness * 2


                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721

                    ' The table width is kept in a local because it is only returned when the
                    ' pulley has no flange. With a flange, the built-up width replaces it.
                    Dim pulleywidth As Double

                    ' Metric belt widths in mm map to a face width in mm, which becomes inches
                    ' through / 25.4. For example, 5 mm gives 10 / 25.4 ≈ 0.3937 in before Inch
                    ' scaling.
                    Select Case dblBeltWidth

                        Case Is <= 4
                            pulleywidth = 8 / 25.4 * Inch
                        Case Is <= 6
                            pulleywidth = 10 / 25.4 * Inch
                        Case Is <= 10
                            pulleywidth = 14 / 25.4 * Inch

                        Case Else

                            ' Widths over 10 mm reset the label to 4mm. Belt_Width is written even
                            ' when the flanged branch below returns a width that does not use the
                            ' table value.
                            Belt_Width = "4mm Belt Width"
                            pulleywidth = 8 / 25.4 * Inch

                    End Select

                    ' Only No_Flange uses the table width. Any other Flange_Creation value, cast
                    ' or not, takes the tooth-width-plus-flanges formula.
                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721

                    Dim pulleywidth As Double

                    ' T5 example: a 12 mm belt fails <= 10 and passes <= 16, which gives 20 / 25.4
                    ' ≈ 0.787 in.
                    Select Case dblBeltWidth

                        Case Is <= 6
                            pulleywidth = 10 / 25.4 * Inch
                        Case Is <= 10
                            pulleywidth = 14 / 25.4 * Inch
                        Case Is <= 16
                            pulleywidth = 20 / 25.4 * Inch
                        Case Is <= 25
                            pulleywidth = 29 / 25.4 * Inch

                        Case Else

                            ' Over 25 mm, the label falls back to 6mm with a 10 mm face.
                            Belt_Width = "6mm Belt Width"
                            pulleywidth = 10 / 25.4 * Inch
                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth
                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721

                    Dim pulleywidth As Double

                    ' T10 takes only exact stock widths. Rounding to three decimals lets a value
                    ' such as 25.0004 match 25, while 20 or 24.9 falls through to Case Else.
                    Select Case Math.Round(dblBeltWidth, 3)
                        Case 16
                            pulleywidth = 21 / 25.4 * Inch

                        Case 25
                            pulleywidth = 30 / 25.4 * Inch

                        Case 32
                            pulleywidth = 37 / 25.4 * Inch

                        Case 50
                            pulleywidth = 55 / 25.4 * Inch

                        Case Else

                            ' Any width that is not a stock value resets the label to 16mm and
                            ' uses the 21 mm face.
                            Belt_Width = "16mm Belt Width"
                            pulleywidth = 21 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth
                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721

                    Dim pulleywidth As Double

                    ' T20 also matches exact rounded widths (32, 50, 75, 100 mm), and each gets a
                    ' face 6 mm wider than the belt.
                    Select Case Math.Round(dblBeltWidth, 3)
                        Case 32
                            pulleywidth = 38 / 25.4 * Inch

                        Case 50
                            pulleywidth = 56 / 25.4 * Inch

                        Case 75
                            pulleywidth = 81 / 25.4 * Inch

                        Case 100
                            pulleywidth = 106 / 25.4 * Inch

                        Case Else

                            Belt_Width = "32mm Belt Width"
                            pulleywidth = 38 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth
                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PowerGrip_GT_2mm

                    ' This arm uses <= bounds again, not exact matches, and here the face width
                    ' equals the bound. For example, 5 mm gives 6 / 25.4 in.
                    Dim pulleywidth As Double

                    Select Case dblBeltWidth

                        Case Is <= 4
                            pulleywidth = 4 / 25.4 * Inch
                        Case Is <= 6
                            pulleywidth = 6 / 25.4 * Inch
                        Case Is <= 9
                            pulleywidth = 9 / 25.4 * Inch

                        Case Else

                            ' Widths above 9 mm reset the label to 4mm and the face to 4 mm.
                            Belt_Width = "4mm Belt Width"
                            pulleywidth = 4 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PowerGrip_GT_3mm

                    Dim pulleywidth As Double

                    ' Same ascending-bound scheme with 6, 9 and 15 mm. Widths over 15 mm fall back
                    ' to the 6mm label.
                    Select Case dblBeltWidth

                        Case Is <= 6
                            pulleywidth = 6 / 25.4 * Inch
                        Case Is <= 9
                            pulleywidth = 9 / 25.4 * Inch
                        Case Is <= 15
                            pulleywidth = 15 / 25.4 * Inch

                        Case Else

                            Belt_Width = "6mm Belt Width"
                            pulleywidth = 6 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PowerGrip_GT_5mm

                    Dim pulleywidth As Double

                    ' This arm switches to exact rounded matches (9, 15, 25 mm), so an
                    ' intermediate width such as 12 mm falls back to 9 mm and rewrites the label.
                    Select Case Math.Round(dblBeltWidth, 3)

                        Case 9
                            pulleywidth = 9 / 25.4 * Inch

                        Case 15
                            pulleywidth = 15 / 25.4 * Inch

                        Case 25
                            pulleywidth = 25 / 25.4 * Inch

                        Case Else

                            Belt_Width = "9mm Belt Width"
                            pulleywidth = 9 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PowerGrip_GT_8mm

                    Dim pulleywidth As Double

                    ' Exact rounded stock widths of 20, 30, 50 and 85 mm each give an equal face
                    ' width. Anything else becomes the 20 mm default.
                    Select Case Math.Round(dblBeltWidth, 3)

                        Case 20
                            pulleywidth = 20 / 25.4 * Inch

                        Case 30
                            pulleywidth = 30 / 25.4 * Inch

                        Case 50
                            pulleywidth = 50 / 25.4 * Inch

                        Case 85
                            pulleywidth = 85 / 25.4 * Inch

                        Case Else

                            Belt_Width = "20mm Belt Width"
                            pulleywidth = 20 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PowerGrip_GT_14mm

                    Dim pulleywidth As Double

                    ' Exact rounded match on five stock widths. A non-stock value falls back to
                    ' the 40mm label and a 40 mm face.
                    Select Case Math.Round(dblBeltWidth, 3)

                        Case 40
                            pulleywidth = 40 / 25.4 * Inch

                        Case 55
                            pulleywidth = 55 / 25.4 * Inch

                        Case 85
                            pulleywidth = 85 / 25.4 * Inch

                        Case 115
                            pulleywidth = 115 / 25.4 * Inch

                        Case 170
                            pulleywidth = 170 / 25.4 * Inch

                        Case Else

                            Belt_Width = "40mm Belt Width"
                            pulleywidth = 40 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PowerGrip_GT_20mm

                    Dim pulleywidth As Double

                    ' Matched belt widths get faces 5 to 10 mm wider than the belt, for example
                    ' 115 gives 120 and 290 gives 300.
                    Select Case Math.Round(dblBeltWidth, 3)

                        Case 115
                            pulleywidth = 120 / 25.4 * Inch

                        Case 170
                            pulleywidth = 175 / 25.4 * Inch

                        Case 230
                            pulleywidth = 235 / 25.4 * Inch

                        Case 290
                            pulleywidth = 300 / 25.4 * Inch

                        Case 340
                            pulleywidth = 350 / 25.4 * Inch

                        Case Else

                            ' The fallback sets the 115mm label and returns 115 / 25.4, not the
                            ' 120 / 25.4 that the matched 115 arm returns.
                            Belt_Width = "115mm Belt Width"
                            pulleywidth = 115 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PolyChain_GT_8mm

                    Dim pulleywidth As Double

                    ' Exact rounded stock widths of 12, 21, 36 and 62 mm each give an equal face
                    ' width. Others fall back to 12 mm.
                    Select Case Math.Round(dblBeltWidth, 3)

                        Case 12
                            pulleywidth = 12 / 25.4 * Inch

                        Case 21
                            pulleywidth = 21 / 25.4 * Inch

                        Case 36
                            pulleywidth = 36 / 25.4 * Inch

                        Case 62
                            pulleywidth = 62 / 25.4 * Inch

                        Case Else

                            Belt_Width = "12mm Belt Width"
                            pulleywidth = 12 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case BeltPitch.Gates_PolyChain_GT_14mm

                    Dim pulleywidth As Double

                    ' Five exact rounded stock widths from 20 to 125 mm. Any other value resets
                    ' the label to 20mm.
                    Select Case Math.Round(dblBeltWidth, 3)

                        Case 20
                            pulleywidth = 20 / 25.4 * Inch

                        Case 37
                            pulleywidth = 37 / 25.4 * Inch

                        Case 68
                            pulleywidth = 68 / 25.4 * Inch

                        Case 90
                            pulleywidth = 90 / 25.4 * Inch

                        Case 125
                            pulleywidth = 125 / 25.4 * Inch

                        Case Else

                            Belt_Width = "20mm Belt Width"
                            pulleywidth = 20 / 25.4 * Inch

                    End Select

                    If Flange_Creation = FlangeCreation.No_Flange Then
                        Return pulleywidth

                    Else
                        Return dblToothWidth + dblFlangeThickness * 2 + dblFlangeInset * 2
                    End If

                Case Else

                    ' Any pitch not listed above gets the XL width and a 0.500in label.
                    Belt_Width = "0.500in Belt Width"
                    Return 0.5625 * Inch

            End Select

        End Get
        Set(ByVal value As Double)
        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            ' Half the computed face width. Each read re-runs dblPulleyWidth, including its
            ' possible Belt_Width write.
            Return dblPulleyWidth / 2
        End Get
    End Property

    ''' <summary>
    ''' A per-pitch radius constant. The metric T arms convert mm to inches, for example T10 gives
    ''' 0.8 / 25.4 ≈ 0.0315 in.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblRt() As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return 0.005 * Inch
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return 0.005 * Inch
                Case BeltPitch.XL_Pitch_0_200in
                    Return 0.025 * Inch
                Case BeltPitch.L_Pitch_0_375in
                    Return 0.046 * Inch
                Case BeltPitch.H_Pitch_0_500in
                    Return 0.0625 * Inch
                Case BeltPitch.XH_Pitch_0_875in 'http://www.goldbeltusa.com/img/ST7.jpg
                    Return 0.09375 * Inch

                ' The HTS and HTD arms have no body, so they do not reach Case Else. Control
                ' leaves the Select and hits Return Nothing, which is 0.0 for a Double.
                Case BeltPitch.HTS_8mm
                Case BeltPitch.HTS_14mm
                Case BeltPitch.HTD_3mm
                Case BeltPitch.HTD_5mm
                Case BeltPitch.HTD_8mm
                Case BeltPitch.HTD_14mm

                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 0.3 / 25.4 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                    Return 0.6 / 25.4 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                    Return 0.8 / 25.4 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    Return 1.2 / 25.4 * Inch
                ' Case Else catches only pitches with no arm at all, which includes the later
                ' metric members, and gives them 0.025 in.
                Case Else
                    Return 0.025 * Inch
            End Select
            ' This line is reached only by the six empty HTS and HTD arms above.
            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Companion radius table built the same way as dblRt, with its own values and its own 1/64 in
    ''' fallback.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblRb() As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return 0.012 * Inch
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return 0.012 * Inch
                Case BeltPitch.XL_Pitch_0_200in
                    Return 0.024 * Inch
                Case BeltPitch.L_Pitch_0_375in

                    Return 0.034 * Inch
                Case BeltPitch.H_Pitch_0_500in
                    Return 0.058 * Inch
                Case BeltPitch.XH_Pitch_0_875in
                    Return 0.079 * Inch  ' http://www.goldbeltusa.com/img/ST7.jpg
                ' As in dblRt, these empty arms make HTS and HTD return 0 through the trailing
                ' Return Nothing rather than the Case Else value.
                Case BeltPitch.HTS_8mm
                Case BeltPitch.HTS_14mm
                Case BeltPitch.HTD_3mm
                Case BeltPitch.HTD_5mm
                Case BeltPitch.HTD_8mm
                Case BeltPitch.HTD_14mm
                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 0.2 / 25.4 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                    Return 0.4 / 25.4 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                    Return 0.6 / 25.4 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    Return 0.8 / 25.4 * Inch
                Case Else
                    Return 0.015625 * Inch
            End Select

            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Angle-type value chosen per pitch. MXL depends on intNumberOfTeeth: 24 or more teeth give
    ''' 40, and 23 or fewer give 56.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPA() As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    If intNumberOfTeeth > 23 Then Return 40.0
                    Return 56.0
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return 40.0
                Case BeltPitch.XL_Pitch_0_200in
                    Return 50.0
                Case BeltPitch.L_Pitch_0_375in
                    Return 40.0
                Case BeltPitch.H_Pitch_0_500in
                    Return 40.0
                Case BeltPitch.XH_Pitch_0_875in
                    Return 40.0
                ' HTS and HTD again match empty arms and return 0 through Return Nothing. Every
                ' other unlisted pitch, including all metric T pitches, falls to Case Else and
                ' gets 50.
                Case BeltPitch.HTS_8mm
                Case BeltPitch.HTS_14mm
                Case BeltPitch.HTD_3mm
                Case BeltPitch.HTD_5mm
                Case BeltPitch.HTD_8mm
                Case BeltPitch.HTD_14mm
                Case Else
                    Return 50.0
            End Select
            Return Nothing
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMinorDiameter() As Double
        Get
            ' Minor diameter is the blank OD minus twice the radial tooth depth. For example, XL
            ' with a 2.000 in blank gives 2.000 − 2 × 0.055 = 1.890 in.
            Return (dblBlankOD - 2 * dblThk)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMajorDiameter() As Double
        Get
            ' Major diameter is the blank OD itself, so the teeth are cut down from the blank
            ' surface.
            Return dblBlankOD
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblWholeDepth() As Double
        Get
            ' By construction this equals dblThk, up to floating-point rounding, because major −
            ' minor = 2 × dblThk.
            Return ((dblMajorDiameter - dblMinorDiameter) / 2)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblTipRadius() As Double
        Get
            ' Aliases of dblRt and dblRb, so both pairs always agree.
            Return dblRt
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblRootRadius() As Double
        Get
            Return dblRb
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblToothThicknessAtPitchDia() As Double
        Get

            ' Only the inch-series pitches have nonzero values. MXL uses the same tooth-count
            ' split as dblPA (more than 23 teeth gives 0.02802 in). Every HTS, HTD, metric and
            ' fallback pitch returns 0.
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    If intNumberOfTeeth > 23 Then Return (0.02802 * Inch)
                    Return (0.01878 * Inch)

                Case BeltPitch.XXL_Pitch_0_0816in
                    Return (0.034 * Inch)
                Case BeltPitch.XL_Pitch_0_200in
                    Return (0.08938 * Inch)
                Case BeltPitch.L_Pitch_0_375in
                    Return (0.18093 * Inch)
                Case BeltPitch.H_Pitch_0_500in
                    Return (0.2391 * Inch)
                Case BeltPitch.XH_Pitch_0_875in
                    Return (0.33869 * Inch)

                Case BeltPitch.HTS_8mm
                    Return (0 * Inch)
                Case BeltPitch.HTS_14mm
                    Return (0 * Inch)
                Case BeltPitch.HTD_3mm
                    Return (0 * Inch)
                Case BeltPitch.HTD_5mm
                    Return (0 * Inch)
                Case BeltPitch.HTD_8mm
                    Return (0 * Inch)
                Case BeltPitch.HTD_14mm
                    Return (0 * Inch)

                Case BeltPitch.T_2_5_Form_SE_DIN_7721
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721
                    Return 0.0 / 25.4 * Inch

                Case BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.T_5_Form_N_DIN_7721
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.T_10_Form_N_DIN_7721
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.T_20_Form_N_DIN_7721
                    Return 0.0 / 25.4 * Inch

                'Metric pitch available in our DIN 38851 Pulleys
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return 0.0 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_20mm
                    Return 0.0 / 25.4 * Inch

                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return (0 * Inch)
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return (0 * Inch)

                Case Else
                    Return (0 * Inch)
            End Select

        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblThk() As Double ' Radial Depth from tip to root
        Get

            ' The radial depth drives dblMinorDiameter and dblWholeDepth, so changing a value here
            ' moves the tooth root on every pulley of that pitch. Metric entries are millimetres
            ' divided by 25.4.
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return (0.025 * Inch) ' from excel

                Case BeltPitch.XXL_Pitch_0_0816in
                    Return (0.033 * Inch) ' from Chainandgear.com

                Case BeltPitch.XL_Pitch_0_200in
                    Return (0.055 * Inch) ' from excel

                Case BeltPitch.L_Pitch_0_375in
                    Return (0.084 * Inch) ' from excel
                Case BeltPitch.H_Pitch_0_500in
                    Return (0.102 * Inch) ' from excel

                Case BeltPitch.XH_Pitch_0_875in
                    Return (0.271 * Inch) ' from working model.xlsx

                ' HTS and HTD share depths by pitch size: the 8mm pair both use 0.054 in and the
                ' 14mm pair both use 0.104 in.
                Case BeltPitch.HTS_8mm
                    Return (0.054 * Inch)
                Case BeltPitch.HTS_14mm
                    Return (0.104 * Inch)
                Case BeltPitch.HTD_3mm
                    Return (0.020 * Inch)
                Case BeltPitch.HTD_5mm
                    Return (0.045 * Inch)
                Case BeltPitch.HTD_8mm
                    Return (0.054 * Inch)
                Case BeltPitch.HTD_14mm
                    Return (0.104 * Inch)

                Case BeltPitch.T_2_5_Form_SE_DIN_7721
                    Return 0.75 / 25.4 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721
                    Return 1.25 / 25.4 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721
                    Return 2.6 / 25.4 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721
                    Return 5.2 / 25.4 * Inch

                ' The N form of each T pitch is deeper than the SE form of the same pitch, for
                ' example T10 is 3.4 mm against 2.6 mm.
                Case BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 1 / 25.4 * Inch
                Case BeltPitch.T_5_Form_N_DIN_7721
                    Return 1.95 / 25.4 * Inch
                Case BeltPitch.T_10_Form_N_DIN_7721
                    Return 3.4 / 25.4 * Inch
                Case BeltPitch.T_20_Form_N_DIN_7721
                    Return 6 / 25.4 * Inch

                'Metric pitch available in our DIN 38851 Pulleys
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return 0.75 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return 1.2 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return 2.06 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return 3.45 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return 6.04 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_20mm
                    Return 8.5 / 25.4 * Inch

                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return (2.6 / 25.4 * Inch)
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return (0.2362204724409449 * Inch)

                Case Else
                    ' An unlisted pitch gets 0.065 in, which also sets its whole depth.
                    Return (0.065 * Inch)
            End Select


        End Get
    End Property

    ''' <summary>
    ''' An alternative depth table with the same layout as dblThk. It differs for XXL, XL, L, H and
    ''' XH, and for several of the later metric entries. The 20mm member in that group has no arm
    ''' here and falls to the 0.065 in default.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblThk_StraightSidesCutsNotUsed() As Double ' Radial Depth from tip to root
        Get

            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return (0.025 * Inch) ' from excel
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return (0.02 * Inch)
                Case BeltPitch.XL_Pitch_0_200in
                    Return (0.065 * Inch) ' from excel
                Case BeltPitch.L_Pitch_0_375in
                    Return (0.105 * Inch) ' from excel
                Case BeltPitch.H_Pitch_0_500in
                    Return (0.12 * Inch) ' from excel

                Case BeltPitch.XH_Pitch_0_875in
                    Return (0.281 * Inch) ' from working model.xlsx 'http://www.Optibelt.com (close)

                Case BeltPitch.HTS_8mm
                    Return (0.054 * Inch)
                Case BeltPitch.HTS_14mm
                    Return (0.104 * Inch)
                Case BeltPitch.HTD_3mm
                    Return (0.020 * Inch)
                Case BeltPitch.HTD_5mm
                    Return (0.045 * Inch)
                Case BeltPitch.HTD_8mm
                    Return (0.054 * Inch)
                Case BeltPitch.HTD_14mm
                    Return (0.104 * Inch)

                Case BeltPitch.T_2_5_Form_SE_DIN_7721
                    Return 0.75 / 25.4 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721
                    Return 1.25 / 25.4 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721
                    Return 2.6 / 25.4 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721
                    Return 5.2 / 25.4 * Inch

                Case BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 1.0 / 25.4 * Inch
                Case BeltPitch.T_5_Form_N_DIN_7721
                    Return 1.95 / 25.4 * Inch
                Case BeltPitch.T_10_Form_N_DIN_7721
                    Return 3.4 / 25.4 * Inch
                Case BeltPitch.T_20_Form_N_DIN_7721
                    Return 6.0 / 25.4 * Inch

                'Metric pitch available in our DIN 38851 Pulleys
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return 0.75 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return 0.75 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return 1.25 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return 2.6 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return 6.0 / 25.4 * Inch

                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return (2.6 / 25.4 * Inch)
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return (0.2362204724409449 * Inch)

                Case Else
                    Return (0.065 * Inch)
            End Select


        End Get
    End Property

    ''' <summary>
    ''' Gives a nonzero value only for the eight metric T pitch members, SE and N forms. Every other
    ''' pitch returns 0.0.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblBr() As Double
        Get
            ' Br is the amount of bottom comes into play in the case of trapezoidal shaped pulley teeth

            Select Case Belt_Pitch
                ' Values are in mm converted by / 25.4. For example, T5 SE gives 2.96 / 25.4 ≈
                ' 0.1165 in before Inch scaling.
                Case BeltPitch.T_2_5_Form_SE_DIN_7721
                    Return 1.75 / 25.4 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721
                    Return 2.96 / 25.4 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721
                    Return 6.02 / 25.4 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721
                    Return 11.65 / 25.4 * Inch

                Case BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 1.83 / 25.4 * Inch
                Case BeltPitch.T_5_Form_N_DIN_7721
                    Return 3.32 / 25.4 * Inch
                Case BeltPitch.T_10_Form_N_DIN_7721
                    Return 6.57 / 25.4 * Inch
                Case BeltPitch.T_20_Form_N_DIN_7721
                    Return 12.6 / 25.4 * Inch

                Case Else
                    Return 0.0
            End Select
        End Get

    End Property

#End Region

End Class
