' Computes read-only geometry for a toothed-belt gear from the selected Belt_Pitch, the tooth
' count, the belt width and the pulley width. The pitch diameter is the hub value: the flange
' outer and inner diameters add or subtract an offset to it, so any change to how it is found
' moves both flange diameters. Flange thickness and tooth width come mostly from per-pitch lookup
' tables scaled by Inch. For several pitches, tooth width is not looked up but left over after the
' flange inset and the flange thickness are taken off the pulley width. Every property carries
' Browsable(False), so a property grid bound to the object does not list these derived values.
Imports System.ComponentModel
Imports GearTrax.Gear_Utilities.Utilities

Partial Public Class GearBelt
    Inherits HubBore

    ''' <summary>
    ''' Chooses the formula by numeric range of Belt_Pitch, and the first Case that matches wins.
    ''' For example, 20 teeth at a dblPitch of 5 gives 20 * 5 / π ≈ 31.83 in the units dblPitch
    ''' uses. Both flange diameters are built on this value, so reading either of them runs this
    ''' Select again.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPitchDiameter As Double
        Get
            Select Case Belt_Pitch
                ' Pitch values below 10 use circumference over π: teeth times pitch equals the
                ' pitch circle's length.
                Case < 10
                    Return intNumberOfTeeth * dblPitch / Math.PI
                ' Reached only when Belt_Pitch is from 10 to 23, because smaller values were
                ' caught above. Here the diameter is a fixed ratio per tooth rather than a pitch
                ' over π.
                Case <= 23
                    Return intNumberOfTeeth * sHTS_PitchRatio * Inch
                ' Values from 24 to 37 hand the whole calculation to GetDIN7721PitchDiameter, so
                ' this property adds nothing to that result.
                Case <= 37
                    Return GetDIN7721PitchDiameter()
                Case <= 45
                    Return dblPitch * intNumberOfTeeth / Math.PI
                ' The two PolyChain members are matched by name after the numeric bands, so they
                ' reach this branch only if their values lie above 45. Any value at or below 45
                ' would already have been taken by an earlier band.
                Case BeltPitch.Gates_PolyChain_GT_8mm, BeltPitch.Gates_PolyChain_GT_14mm
                    Return dblPitch * intNumberOfTeeth / Math.PI
                ' Any other pitch shows a modal message on every read and returns 0. Callers then
                ' get flange diameters made only of the offsets: the outer diameter equals
                ' dblPitchToFlangeOD and the inner diameter is negative.
                Case Else
                    MsgBox("Invalid entry, Gear belt pitch diameter.")
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Outer flange diameter is the pitch diameter plus the per-pitch offset from
    ''' dblPitchToFlangeOD. For example, a pitch diameter of 31.83 plus an offset of 2 gives 33.83.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblFlangeOD As Double
        Get
            Return dblPitchToFlangeOD + dblPitchDiameter
        End Get
    End Property

    ''' <summary>
    ''' Inner flange diameter sits below the pitch diameter by four times dblThk. For example, a
    ''' pitch diameter of 31.83 with a dblThk of 1 gives 27.83.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblFlangeID As Double
        Get
            Return dblPitchDiameter - dblPitchToFlangeID
        End Get
    End Property

    ''' <summary>
    ''' Returns one fixed angle in radians, and it does not depend on Belt_Pitch, because both
    ''' branches hold the same constant.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblFlangeAngle As Double
        Get
            If Belt_Pitch < 30 Then
                Return 0.39269908169872414
            Else
                Return 0.39269908169872414
            End If
        End Get
    End Property

    ''' <summary>
    ''' The offset grows with dblThk alone and does not depend on Belt_Pitch.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPitchToFlangeID As Double
        Get
            Return dblThk * 4
        End Get
    End Property

    ''' <summary>
    ''' Looks up, by exact Belt_Pitch member, how far the flange extends beyond the pitch diameter,
    ''' as a multiple of Inch. There are no DIN 7721 T cases here, so those pitches take the Case
    ''' Else value.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPitchToFlangeOD As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return 0.17 * Inch
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return 0.17 * Inch
                Case BeltPitch.XL_Pitch_0_200in
                    Return 0.229 * Inch
                Case BeltPitch.L_Pitch_0_375in
                    Return 0.2435 * Inch
                Case BeltPitch.H_Pitch_0_500in
                    Return 0.229 * Inch
                Case BeltPitch.XH_Pitch_0_875in
                    Return 0.655875 * Inch
                Case BeltPitch.HTS_8mm
                    Return 0.355 * Inch
                Case BeltPitch.HTS_14mm
                    Return 0.594 * Inch
                Case BeltPitch.HTD_3mm
                    Return 0.118 * Inch
                Case BeltPitch.HTD_5mm
                    Return 0.155 * Inch
                Case BeltPitch.HTD_8mm
                    Return 0.355 * Inch
                Case BeltPitch.HTD_14mm
                    Return 0.594 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return 0.06 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return 0.1 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return 0.155 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return 0.355 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return 0.594 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_20mm
                    Return 0.75 * Inch
                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return 0.355 * Inch
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return 0.594 * Inch
                ' Any pitch not listed, the DIN T forms included, gets the same offset as XL and
                ' H.
                Case Else
                    Return 0.229 * Inch
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Looks up flange thickness per Belt_Pitch as a multiple of Inch. The tooth-width subtraction
    ''' further down uses this value twice, once for each flange.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblFlangeThickness As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    Return 0.02 * Inch
                Case BeltPitch.XXL_Pitch_0_0816in
                    Return 0.02 * Inch
                Case BeltPitch.XL_Pitch_0_200in
                    Return 0.0299 * Inch
                Case BeltPitch.L_Pitch_0_375in
                    Return 0.0598 * Inch
                Case BeltPitch.H_Pitch_0_500in
                    Return 0.0598 * Inch
                Case BeltPitch.XH_Pitch_0_875in
                    Return 0.0747 * Inch
                Case BeltPitch.HTS_8mm
                    Return 0.09375 * Inch
                Case BeltPitch.HTS_14mm
                    Return 0.125 * Inch
                Case BeltPitch.HTD_3mm
                    Return 0.03 * Inch
                Case BeltPitch.HTD_5mm
                    Return 0.0747 * Inch
                Case BeltPitch.HTD_8mm
                    Return 0.09375 * Inch
                Case BeltPitch.HTD_14mm
                    Return 0.125 * Inch
                ' The SE and N forms of each DIN T size share one thickness, so the form does not
                ' change the flange here.
                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                    Return 0.03149606299212599 * Inch
                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                    Return 0.047244094488188976 * Inch
                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                    Return 0.08661417322834647 * Inch
                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    Return 0.12598425196850396 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Return 0.03 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Return 0.03 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Return 0.0747 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Return 0.09375 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Return 0.125 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_20mm
                    Return 0.1875 * Inch
                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Return 0.09375 * Inch
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Return 0.125 * Inch
                ' Unlisted pitches fall back to the XL thickness, and because of this the
                ' tooth-width subtraction never reads a zero thickness.
                Case Else
                    Return 0.0299 * Inch
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Gives the width of the toothed face between the flanges in one of three ways: a band lookup
    ''' on dblBeltWidth, a lookup on the Belt_Width text, or pulley width minus the flanges. Reading
    ''' it can change Belt_Width, as the HTD cases show.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblToothWidth As Double
        Get
            Select Case Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in
                    ' The MXL bands are checked in order, so a width of 0.2 misses 0.188 and
                    ' returns the 0.25 band's value. Zero or negative widths take the first band.
                    ' Every width above 0.25 gives the same value.
                    Select Case dblBeltWidth
                        Case <= 0.125
                            Return 0.16 * Inch
                        Case <= 0.188
                            Return 0.222 * Inch
                        Case <= 0.25
                            Return 0.285 * Inch
                        Case <= 0.313
                            Return 0.40778 * Inch
                        Case <= 0.375
                            Return 0.40778 * Inch
                        Case Else
                            Return 0.40778 * Inch
                    End Select
                Case BeltPitch.XXL_Pitch_0_0816in
                    Select Case dblBeltWidth
                        Case <= 0.125
                            Return 0.16 * Inch
                        Case <= 0.188
                            Return 0.222 * Inch
                        Case <= 0.25
                            Return 0.285 * Inch
                        ' Unlike MXL, XXL jumps straight from the 0.25 band to 0.625. Case Else
                        ' repeats that last value, so any wider belt is held at it.
                        Case <= 0.625
                            Return 0.66 * Inch
                        Case Else
                            Return 0.66 * Inch
                    End Select


                ' For the XL through HTS pitches, tooth width is whatever is left between the
                ' flanges. For example, a pulley width of 1.0 with an inset of 0.05 and a flange
                ' thickness of 0.03 gives 1.0 - 0.1 - 0.06 = 0.84. Nothing here keeps the result
                ' from going negative when the pulley is narrow.
                Case BeltPitch.XL_Pitch_0_200in
                    Return dblPulleyWidth - dblFlangeInset * 2 - dblFlangeThickness * 2
                Case BeltPitch.L_Pitch_0_375in
                    Return dblPulleyWidth - dblFlangeInset * 2 - dblFlangeThickness * 2
                Case BeltPitch.H_Pitch_0_500in
                    Return dblPulleyWidth - dblFlangeInset * 2 - dblFlangeThickness * 2
                Case BeltPitch.XH_Pitch_0_875in
                    Return dblPulleyWidth - dblFlangeInset * 2 - dblFlangeThickness * 2

                Case BeltPitch.HTS_8mm
                    Return dblPulleyWidth - dblFlangeInset * 2 - dblFlangeThickness * 2
                Case BeltPitch.HTS_14mm
                    Return dblPulleyWidth - dblFlangeInset * 2 - dblFlangeThickness * 2
                ' HTD widths match the exact Belt_Width text. When Flange_Creation is No_Flange,
                ' each size returns the larger value; with flanges, it returns the narrower one.
                Case BeltPitch.HTD_3mm
                    Select Case Belt_Width
                        Case "6mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 0.4330708661417323 * Inch Else Return 0.31496062992125984 * Inch
                        Case "9mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 0.5511811023622047 * Inch Else Return 0.4330708661417323 * Inch
                        Case "15mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 0.7874015748031497 * Inch Else Return 0.6692913385826772 * Inch
                        Case Else
                            ' Unrecognized text is overwritten with the default width, and that
                            ' default's value is returned. A getter that writes here means reading
                            ' tooth width can change Belt_Width for later reads.
                            Belt_Width = "9mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 0.5511811023622047 * Inch Else Return 0.4330708661417323 * Inch
                    End Select
                ' Same text match as HTD 3mm. Any unknown width is reset to "9mm Belt Width" and
                ' gets that size's pair of values.
                Case BeltPitch.HTD_5mm
                    Select Case Belt_Width
                        Case "9mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 0.5905511811023623 * Inch Else Return 0.4330708661417323 * Inch
                        Case "15mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 0.8267716535433072 * Inch Else Return 0.6692913385826772 * Inch
                        Case "25mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 1.220472440944882 * Inch Else Return 1.062992125984252 * Inch
                        Case Else
                            Belt_Width = "9mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 0.5905511811023623 * Inch Else Return 0.4330708661417323 * Inch
                    End Select
                ' HTD 8mm defaults unknown text to "20mm Belt Width". For each listed size the
                ' No_Flange value is the wider of the pair.
                Case BeltPitch.HTD_8mm
                    Select Case Belt_Width
                        Case "20mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 1.1811023622047245 * Inch Else Return 0.8661417322834646 * Inch
                        Case "30mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 1.5748031496062993 * Inch Else Return 1.2598425196850394 * Inch
                        Case "50mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 2.362204724409449 * Inch Else Return 2.0866141732283467 * Inch
                        Case "85mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 3.7795275590551185 * Inch Else Return 3.5039370078740157 * Inch
                        Case Else
                            Belt_Width = "20mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 1.1811023622047245 * Inch Else Return 0.8661417322834646 * Inch
                    End Select
                ' HTD 14mm defaults unknown text to "40mm Belt Width", the narrowest size listed.
                Case BeltPitch.HTD_14mm
                    Select Case Belt_Width
                        Case "40mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 2.1653543307086616 * Inch Else Return 1.6535433070866143 * Inch
                        Case "55mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 2.7559055118110236 * Inch Else Return 2.283464566929134 * Inch
                        Case "85mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 3.9763779527559056 * Inch Else Return 3.5039370078740157 * Inch
                        Case "115mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 5.1574803149606305 * Inch Else Return 4.724409448818898 * Inch
                        Case "170mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 7.322834645669292 * Inch Else Return 6.889763779527559 * Inch
                        Case Else
                            Belt_Width = "40mm Belt Width"
                            If Flange_Creation = FlangeCreation.No_Flange Then Return 2.1653543307086616 * Inch Else Return 1.6535433070866143 * Inch
                    End Select

                ' The DIN T sizes go back to numeric bands on dblBeltWidth. Both forms of a size
                ' share one table. A width of 5 misses 4 and matches 6.
                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721
                    Select Case dblBeltWidth
                        Case <= 4
                            Return 0.21653543307086615 * Inch
                        Case <= 6
                            Return 0.29527559055118113 * Inch
                        Case <= 10
                            Return 0.45275590551181105 * Inch
                        ' Widths above the last band return the first band's value rather than the
                        ' widest.
                        Case Else
                            Return 0.21653543307086615 * Inch
                    End Select

                ' As with T2.5, any width above 25 falls back to the narrowest entry.
                Case BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721
                    Select Case dblBeltWidth
                        Case <= 6
                            Return 0.29527559055118113 * Inch
                        Case <= 10
                            Return 0.45275590551181105 * Inch
                        Case <= 16
                            Return 0.6889763779527559 * Inch
                        Case <= 25
                            Return 1.0433070866141734 * Inch
                        Case Else
                            Return 0.29527559055118113 * Inch
                    End Select

                ' A width of 20 misses 16 and matches 25, which returns the second value.
                Case BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721
                    Select Case dblBeltWidth
                        Case <= 16
                            Return 0.7086614173228347 * Inch
                        Case <= 25
                            Return 1.062992125984252 * Inch
                        Case <= 32
                            Return 1.3385826771653544 * Inch
                        Case <= 50
                            Return 2.047244094488189 * Inch
                        Case Else
                            Return 0.7086614173228347 * Inch
                    End Select

                ' T20 bands run from 32 to 100, and wider belts return the 32 band's value.
                Case BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    Select Case dblBeltWidth
                        Case <= 32
                            Return 1.3385826771653544 * Inch
                        Case <= 50
                            Return 2.047244094488189 * Inch
                        Case <= 75
                            Return 3.0314960629921264 * Inch
                        Case <= 100
                            Return 4.015748031496063 * Inch
                        Case Else
                            Return 1.3385826771653544 * Inch
                    End Select

                ' GT 2mm bands stop at 9, and any wider width gets the first band's value.
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    Select Case dblBeltWidth
                        Case <= 4
                            Return 0.21653543307086615 * Inch
                        Case <= 6
                            Return 0.29527559055118113 * Inch
                        Case <= 9
                            Return 0.4133858267716536 * Inch
                        Case Else
                            Return 0.21653543307086615 * Inch

                    End Select
                ' GT 3mm bands run up to 15 in steps of 6, 9 and 15.
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    Select Case dblBeltWidth
                        Case <= 6
                            Return 0.29527559055118113 * Inch
                        Case <= 9
                            Return 0.4133858267716536 * Inch
                        Case <= 15
                            Return 0.6496062992125985 * Inch
                        ' Here Case Else returns the 9 band's value. That differs from the other
                        ' GT tables, which fall back to their first band.
                        Case Else
                            Return 0.4133858267716536 * Inch
                    End Select
                ' GT 5mm reuses the same three values as the HTD 5mm flanged widths, and widths
                ' beyond 25 return the first.
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    Select Case dblBeltWidth
                        Case <= 9
                            Return 0.4330708661417323 * Inch
                        Case <= 15
                            Return 0.6692913385826772 * Inch
                        Case <= 25
                            Return 1.062992125984252 * Inch
                        Case Else
                            Return 0.4330708661417323 * Inch
                    End Select
                ' A width of 40 misses 20 and 30 and returns the 50 band's value. Widths above 85
                ' return the first band's value.
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    Select Case dblBeltWidth
                        Case <= 20
                            Return 0.8661417322834646 * Inch
                        Case <= 30
                            Return 1.2598425196850394 * Inch
                        Case <= 50
                            Return 2.047244094488189 * Inch
                        Case <= 85
                            Return 3.425196850393701 * Inch
                        Case Else
                            Return 0.8661417322834646 * Inch
                    End Select
                ' The GT 14mm bands run up to 170, and anything above that takes the 40 band's
                ' value.
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    Select Case dblBeltWidth
                        Case <= 40
                            Return 1.6535433070866143 * Inch
                        Case <= 55
                            Return 2.2440944881889764 * Inch
                        Case <= 85
                            Return 3.425196850393701 * Inch
                        Case <= 115
                            Return 4.606299212598426 * Inch
                        Case <= 170
                            Return 6.73228346456693 * Inch
                        Case Else
                            Return 1.6535433070866143 * Inch
                    End Select

                ' The GT 20mm bands begin at 115, so every width up to 115, zero included, gets
                ' the smallest value.
                Case BeltPitch.Gates_PowerGrip_GT_20mm
                    Select Case dblBeltWidth
                        Case <= 115
                            Return 4.724409448818898 * Inch
                        Case <= 170
                            Return 6.889763779527559 * Inch
                        Case <= 230
                            Return 9.25196850393701 * Inch
                        Case <= 290
                            Return 11.811023622047244 * Inch
                        Case <= 340
                            Return 13.779527559055119 * Inch
                        Case Else
                            Return 4.724409448818898 * Inch
                    End Select

                ' The PolyChain 8mm bands run up to 62. Wider widths fall back to the 12 band's
                ' value.
                Case BeltPitch.Gates_PolyChain_GT_8mm
                    Select Case dblBeltWidth
                        Case <= 12
                            Return 0.5511811023622047 * Inch
                        Case <= 21
                            Return 0.9055118110236221 * Inch
                        Case <= 36
                            Return 1.4960629921259843 * Inch
                        Case <= 62
                            Return 2.5196850393700787 * Inch
                        Case Else
                            Return 0.5511811023622047 * Inch
                    End Select

                ' The 125 band returns exactly 5 * Inch. Widths beyond 125 fall back to the 20
                ' band's value.
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    Select Case dblBeltWidth
                        Case <= 20
                            Return 0.8661417322834646 * Inch
                        Case <= 37
                            Return 1.535433070866142 * Inch
                        Case <= 68
                            Return 2.7559055118110236 * Inch
                        Case <= 90
                            Return 3.6220472440944884 * Inch
                        Case <= 125
                            Return 5 * Inch
                        Case Else
                            Return 0.8661417322834646 * Inch
                    End Select
                ' Any pitch not handled above gives a tooth width of 0, with no message.
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Face width is the full pulley width, taken as it is, without the flange or inset subtraction
    ''' used for tooth width.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblFaceWidth As Double
        Get
            Return dblPulleyWidth
        End Get
    End Property

End Class
