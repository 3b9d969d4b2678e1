' Computes the outside diameter and related diameters of a sprocket, choosing a formula from the
' range of the ChainNumber enum that the selected chain falls in. OD handles DIN roller chain,
' silent chain, ASME B29.10 and B29.15 chain and a roller-chain fallback with double-pitch and
' pointed-tooth variants. The silent chain OD comes from MHD. MHD uses r4 and pitch-based
' formulas, and every result is scaled by the Inch factor. Because the Select Case ranges depend
' on member order, reordering the enum changes which formula a chain gets.
Option Strict Off
Option Explicit On

Imports GearTrax.Formulas
Imports GearTrax.Globals
Imports System.ComponentModel


Partial Public Class Sprocket
Inherits HubBore

#Region "Property"

        <Browsable(False)>
        Public Property OD As Double
            Get
                ' Each Case range covers every enum member between its two bounds, so adding a
                ' chain inside a range gives it that range's formula.
                Select Case Chain_Number
                    Case ChainNumber.DIN_03_8187_1 To ChainNumber.DIN_72B_1_8187_1
                        ' For example, a pitch diameter of 50, a pitch of 10 and a roller diameter
                        ' of 6 give 50 + 12.5 - 6 = 56.5.
                        Return dblPitchDiameter + 1.25 * dblChainPitch - dblRollerDiameter

                    Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch To ChainNumber.ASME_B29_2M_2007_Silent_Chain_50_80mm_Pitch
                        ' Silent chain has no separate OD formula here, so the OD is the same
                        ' value MHD gives.
                        Return MHD

                    Case ChainNumber.ASME_B29_10M_1997_No_2010 To ChainNumber.ASME_B29_10M_1997_No_5628
                        Dim pnt1, pnt2, pnt3, pnt4, pnt5, pnt6, pnt7 As PointF
                        Dim sngRadius As Single
                        GetASME_B29_10_15_Points(pnt1, pnt2, pnt3, pnt4, pnt5, pnt6, pnt7, sngRadius, True)
                        ' Atan(X/Y) measures point 6 from the Y axis, and half the tooth angle
                        ' (π/N) is subtracted to get its angle from the tooth centerline.
                        Dim sngAngle As Single = CSng(Math.Atan(pnt6.X / pnt6.Y) - Math.PI / intNumberofTeeth)
                        Dim sngOffset As Single = CSng(Math.Sin(sngAngle) * Math.Sqrt(pnt6.X ^ 2 + pnt6.Y ^ 2))
                        ' If sngOffset is larger than dblRt, the square root of the negative
                        ' difference is NaN, and the returned OD is NaN too.
                        Dim sngHeight As Single = CSng(Math.Sqrt(dblRt ^ 2 - sngOffset ^ 2))
                        ' Point 6 is projected onto the centerline, the chord height is added, and
                        ' the sum is doubled to make a diameter. The result is stored in m_OD as
                        ' well as returned.
                        m_OD = 2 * (Math.Sqrt(pnt6.X ^ 2 + pnt6.Y ^ 2) * Math.Cos(sngAngle) + sngHeight)
                        Return m_OD

                    Case ChainNumber.ASME_B29_15M_1997_No_2915_10 To ChainNumber.ASME_B29_15M_1997_No_2915_90
                        Dim pnt1, pnt2, pnt3, pnt4, pnt5, pnt6, pnt7 As PointF
                        Dim sngRadius As Single
                        GetASME_B29_10_15_Points(pnt1, pnt2, pnt3, pnt4, pnt5, pnt6, pnt7, sngRadius, True)
                        ' Same steps as the B29.10 case, using the same point routine.
                        Dim sngAngle As Single = CSng(Math.Atan(pnt6.X / pnt6.Y) - Math.PI / intNumberofTeeth)
                        Dim sngOffset As Single = CSng(Math.Sin(sngAngle) * Math.Sqrt(pnt6.X ^ 2 + pnt6.Y ^ 2))
                        Dim sngHeight As Single = CSng(Math.Sqrt(dblRt ^ 2 - sngOffset ^ 2))
                        m_OD = 2 * (Math.Sqrt(pnt6.X ^ 2 + pnt6.Y ^ 2) * Math.Cos(sngAngle) + sngHeight)
                        Return m_OD

                    Case Else
                        Dim dblC As Double

                        ' C is computed before the pointed-tooth test and is used only by the
                        ' pointed-tooth formulas. When C² ≤ 0, dblC keeps that non-positive value
                        ' instead of a root.
                        If bSprocketDoublePitch = False Then
                            'C2 = F ^ 2 - (1.4 * Roller_Dia - Pitch / 2) ^ 2
                            dblC = F ^ 2 - (1.4 * dblRollerDiameter - dblChainPitch / 2) ^ 2

                            'If C2 > 0 Then C = Sqr(C2)
                            If dblC > 0 Then dblC = Math.Sqrt(dblC)

                            If Pointed_Tooth = False Then
                                'OD1 = Pitch * [.6 + Cotan(Pi / Number_Teeth)]
                                Return dblChainPitch * (0.6 + (1 / Math.Tan(Math.PI / intNumberofTeeth)))
                            Else
                                If Pointed_Tooth = True Then
                                    'OD1 = Pitch * [Cotan(Pi / Number_Teeth) + Cos(Pi / Number_Teeth) * (Seat_Radius * 2 - Roller_Dia) + C * 2]
                                    Return dblChainPitch * (1 / Math.Tan(Math.PI / intNumberofTeeth)) + Math.Cos(Math.PI / intNumberofTeeth) * (dblSeatRadius * 2 - dblRollerDiameter) + dblC * 2
                                End If
                            End If
                        Else
                            'C2 = F ^ 2 - (1.4 * Roller_Dia- Pitch / 2) ^ 2
                            dblC = F ^ 2 - (1.4 * dblRollerDiameter - dblChainPitch / 2) ^ 2
                            'If C2 is greater than zero, then C = Sqr(C2)
                            If dblC > 0 Then dblC = Math.Sqrt(dblC)

                            ' A single-duty double-pitch sprocket uses the full pitch with a 0.4
                            ' factor. Otherwise the pitch is halved and the factor is 0.6.
                            If Double_Pitch_Single_Duty = True Then
                                If Pointed_Tooth = False Then
                                    'Sprocket OD = Pitch * [.4 + Cotan(Pi / Number_Teeth)]
                                    Return dblChainPitch * (0.4 + (1 / Math.Tan(Math.PI / intNumberofTeeth)))
                                Else
                                    If Pointed_Tooth = True Then
                                        'Sprocket OD = Pitch * [Cotan(Pi / Number_Teeth) + Cos(Pi / Number_Teeth) * (Seat_Radius * 2 - Roller_Dia) + C * 2]
                                        Return dblChainPitch * (1 / Math.Tan(Math.PI / intNumberofTeeth)) + Math.Cos(Math.PI / intNumberofTeeth) * (dblSeatRadius * 2 - dblRollerDiameter) + dblC * 2
                                    End If
                                End If
                            Else
                                ' This branch uses half the chain pitch in the same form as the
                                ' single-pitch formula.
                                If Pointed_Tooth = False Then
                                    'Sprocket OD = (Pitch / 2) * [.6 + Cotan(Pi / Number_Teeth)]
                                    Return dblChainPitch / 2 * (0.6 + (1 / Math.Tan(Math.PI / intNumberofTeeth)))

                                Else
                                    If Pointed_Tooth = True Then
                                        'OD = (Pitch / 2) * [Cotan(Pi / Number_Teeth) + Cos(Pi / Number_Teeth) * (Seat_Radius * 2 - Roller_Dia) + C * 2]
                                        Return dblChainPitch / 2 * (1 / Math.Tan(Math.PI / intNumberofTeeth)) + Math.Cos(Math.PI / intNumberofTeeth) * (dblSeatRadius * 2 - dblRollerDiameter) + dblC * 2

                                    End If
                                End If
                            End If
                        End If
                End Select
            End Get
            Set(value As Double)
                m_OD = value
            End Set
        End Property


        <Browsable(False)>
        Public ReadOnly Property MHD As Double
            Get
                ' The Is >= cases are checked from top to bottom and the first match wins. DIN
                ' members must therefore rank above the silent chain members, and any lower value
                ' falls to the roller-chain formula.
                Select Case Chain_Number

                    Case Is >= ChainNumber.DIN_03_8187_1
                        ' Half the tooth angle in degrees (360/N/2) is multiplied by inRad before
                        ' Cotan. Plate depth, twice r4 and a fixed clearance are then subtracted.
                        Return Me.dblChainPitch * Formulas.Cotan(360 / intNumberofTeeth / 2 * inRad) - 1.05 * dblPlateDepthG - (2 * r4) - (Inch * 0.03937007874015748)
                    Case Is >= ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch
                        ' Both branches return the same expression, so every silent chain gets E
                        ' plus twice the tip radius.
                        Select Case Chain_Number
                            Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch, ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch
                                Return dblSC_E(Me) + dblSC_TipRadius(Me) * 2
                            Case Else
                                Return dblSC_E(Me) + dblSC_TipRadius(Me) * 2
                        End Select


                    Case Else

                        If Me.bSprocketDoublePitch = False Then
                            ' For example, a pitch of 0.5 with 20 teeth gives 0.5 × (6.314 − 1) ≈
                            ' 2.657, minus 0.03 × Inch.
                            Return (dblChainPitch * (1 / Math.Tan(Math.PI / intNumberofTeeth) - 1)) - Inch * 0.03
                        Else
                            ' Both double-pitch branches give the same half-pitch result.
                            If Double_Pitch_Single_Duty = True Then
                                Return (dblChainPitch / 2 * (1 / Math.Tan(Math.PI / intNumberofTeeth) - 1)) - Inch * 0.03
                            Else
                                Return (dblChainPitch / 2 * (1 / Math.Tan(Math.PI / intNumberofTeeth) - 1)) - Inch * 0.03
                            End If
                        End If

                End Select

            End Get
        End Property


        <Browsable(False)>
        Public ReadOnly Property r4 As Double  'Chain Dimension for Roller Chain
            Get

                ' The thresholds are tested in rising order, so a pitch of 12.7 skips the first
                ' case and takes the second value.
                Select Case Me.dblChainPitch

                    Case <= 9.525
                        Return 0.015748031496062995 * Inch

                    Case <= 19.05
                        Return 0.023622047244094488 * Inch

                    Case <= 38.1
                        Return 0.03149606299212599 * Inch

                    Case Else
                        Return 0.03937007874015748 * Inch

                End Select

            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property intMultiStrandFactor As Integer
            Get

                ' Zero or a negative count falls to Case Else and is treated as one strand, while
                ' any count above 3 is capped at 3.
                Select Case intNumberOfStrands

                    Case 1
                        Return 1
                    Case 2, 3
                        Return 2
                    Case > 3
                        Return 3
                    Case Else
                        Return 1
                End Select

            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property dblSprocketRootDiameter As Double

            Get
                ' For example, a pitch diameter of 50 and a roller diameter of 6 give a root
                ' diameter of 44.
                Return dblPitchDiameter - dblRollerDiameter
            End Get

        End Property

        <Browsable(False)>
        Public ReadOnly Property dbl41Adder As Double
            Get
                ' Only ANSI 41 matches. Every other chain leaves the Select without returning and
                ' gets 0.
                Select Case Me.Chain_Number
                    Case ChainNumber.ANSI_41__ISO_085_Chain

                        Return 0.003 * Inch

                End Select

                Return 0
            End Get
        End Property

#End Region


End Class
