' Exposes the spur gear's tooling, hub, crowning, fillet and tolerance values as properties, many
' of them read from or written into fixed slots of the shared m_dblStream and m_intStream arrays.
' Most getters compute on demand. The gear standard picks fillet coefficients and clearance, and
' the Company_Standard cases delegate to the Default1.objOptions objects. The AGMA class, virtual
' tooth count, normal pitch and face width drive the tolerance formulas, each behind range checks
' that return 0 outside the accepted inputs. The Keyway setter also switches the read-only state
' of keyseat text boxes on Module1.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports GearTrax.OrderedPropertyGrid
Partial Public Class Spur
    Inherits Materials

#Region " Member Variables "

#End Region 'Member Variables

#Region " Properties "
#Region " Tooling Input Data Properties "
    ''' <summary>
    ''' Stored in m_dblStream slot 0. The getter reports 0 for every form other than External, while
    ''' the stored value stays intact for when the form returns to External. Writes are ignored
    ''' while blnLocked is set.
    ''' </summary>
    <Browsable(False)>
    Public Property dblHobProtuberance As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                Return m_dblStream(0)
            Else
                Return 0
            End If

        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblStream(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Stored in m_dblStream slot 4 and read back only for External gears, like the hob
    ''' protuberance. dblCrowningRadius reads and writes the crowning through this property.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCrowningDrop As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                Return m_dblStream(4)
            Else
                Return 0
            End If

        End Get
        Set(value As Double)
            m_dblStream(4) = value
        End Set
    End Property

    ''' <summary>
    ''' Flag kept as 0 or 1 in m_intStream slot 14. The getter treats any nonzero value as True.
    ''' </summary>
    <Browsable(False)>
    Public Property Recalculate As Boolean
        Get
            ' When the stream holds fewer than 15 entries, index 14 does not exist yet. ReDim
            ' Preserve extends it to 16 elements (indices 0 to 15), keeping existing values and
            ' filling new ones with 0, so the flag then reads False.
            If m_intStream.Count < 15 Then ReDim Preserve m_intStream(15)
            If m_intStream(14) = 0 Then Return False
            Return True
        End Get
        Set(value As Boolean)
            If m_intStream.Count < 15 Then ReDim Preserve m_intStream(15)
            If Not value Then m_intStream(14) = 0 Else m_intStream(14) = 1
        End Set
    End Property

    ''' <summary>
    ''' Same 0/1 flag pattern as Recalculate, but in slot 16. The array is grown to 18 elements
    ''' (indices 0 to 17) when it holds fewer than 17.
    ''' </summary>
    <Browsable(False)>
    Public Property RecalculateMTT As Boolean
        Get
            If m_intStream.Count < 17 Then ReDim Preserve m_intStream(17)
            If m_intStream(16) = 0 Then Return False
            Return True
        End Get
        Set(value As Boolean)
            If m_intStream.Count < 17 Then ReDim Preserve m_intStream(17)
            If Not value Then m_intStream(16) = 0 Else m_intStream(16) = 1
        End Set
    End Property

#End Region 'Tooling Input Data Properties
#Region " Hub Data Properties "
    ''' <summary>
    ''' Keyway type kept in m_intStream slot 15.
    ''' </summary>
    <Category("z Hub Data")> _
    <Description("Specifies the type of keyway, if any.")> _
    Public Overrides Property Keyway() As HubBore.BoreKeyway
        Get
            ' A stored 0 is overwritten with 1 before the cast. An unset slot therefore reads as
            ' the enum member with value 1, and reading the property can modify the stream.
            If m_intStream(15) = 0 Then m_intStream(15) = 1
            Return CType(m_intStream(15), HubBore.BoreKeyway)
        End Get
        Set(value As HubBore.BoreKeyway)
            ' While locked, neither the stored keyway nor the read-only state of the text boxes
            ' changes.
            If Not blnLocked Then
                m_intStream(15) = value
                ' IsPinion selects which pair of Module1 text boxes is toggled: the p-suffixed
                ' ones for the pinion, the g-suffixed ones for the gear. Keyseat depth and width
                ' become editable only for Non_Standard, where they are not derived from the
                ' keyway type.
                If IsPinion Then
                    If value <> HubBore.BoreKeyway.Non_Standard Then
                        Module1.txtSpurKeyseatDepthp.IsReadOnly = True
                        Module1.txtSpurKeyseatWidthp.IsReadOnly = True
                    Else
                        Module1.txtSpurKeyseatDepthp.IsReadOnly = False
                        Module1.txtSpurKeyseatWidthp.IsReadOnly = False
                    End If
                Else
                    If value <> HubBore.BoreKeyway.Non_Standard Then
                        Module1.txtSpurKeyseatDepthg.IsReadOnly = True
                        Module1.txtSpurKeyseatWidthg.IsReadOnly = True
                    Else
                        Module1.txtSpurKeyseatDepthg.IsReadOnly = False
                        Module1.txtSpurKeyseatWidthg.IsReadOnly = False
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backed by its own field rather than the stream, and written without a blnLocked check.
    ''' </summary>
    <Category("z Hub Data")> _
    <Description("Sets the angular position of the keyway relative to the Tooth Center or the Space Center.")> _
    Public Property Keyway_Position() As KeywayPos
        Get
            Return m_KeywayPosition
        End Get
        Set(value As KeywayPos)
            m_KeywayPosition = value
        End Set
    End Property
#End Region 'Hub Data Properties
#Region " Calculated Data Properties "
    ''' <summary>
    ''' Sketch count kept in m_intStream slot 7.
    ''' </summary>
    <Browsable(False)> _
    Public Property intNumOfSketches() As Int16
        Get
            ' A stored value outside 5 to 21 is replaced with 7 and written back, so a fresh slot
            ' holding 0 reads as 7. The setter does not validate, so an out-of-range write is
            ' corrected on the next read.
            If m_intStream(7) < 5 Or m_intStream(7) > 21 Then
                m_intStream(7) = 7
            End If
            Return CShort(m_intStream(7))
        End Get
        Set(value As Int16)
            m_intStream(7) = value
        End Set
    End Property
    ''' <summary>
    ''' Half_Radial and Half_Tapered crowning spans half the face width, so the half-span used by
    ''' dblCrowningRadius is scaled by 0.5 instead of 1.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblCrowningFactor() As Double
        Get
            Select Case Crowning_Type
                Case Crowning.Half_Radial, Crowning.Half_Tapered
                    Return 0.5
                Case Else
                    Return 1
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Treats the crowning as a circular arc: the drop h is the arc height over a half-span L =
    ''' dblCrowningFactor * dblFaceWidth / 2.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblCrowningRadius() As Double
        Get
            Dim dblAngle, O1 As Double
            ' A drop that rounds to 0 at 4 decimals returns radius 0. This keeps the division by
            ' Sin(angle) below from dividing by zero.
            If Math.Round(dblCrowningDrop, 4) = 0 Then
                Return 0
            Else
                ' The angle is atan(h / L). The radius is half the chord sqrt(L² + h²) divided by
                ' sin(angle), which equals (L² + h²) / (2h). Example: face 2, factor 1, drop 0.01
                ' gives L = 1 and radius (1 + 0.0001) / 0.02 = 50.005.
                dblAngle = Math.Atan(dblCrowningDrop / (dblCrowningFactor * dblFaceWidth * 0.5))
                O1 = 0.5 * Math.Sqrt((dblCrowningFactor * dblFaceWidth * 0.5) ^ 2 + dblCrowningDrop ^ 2) / Math.Sin(dblAngle)
                Return O1
            End If
        End Get
        Set(value As Double)
            ' The inverse conversion, h = R - sqrt(R² - L²), is applied only when a drop already
            ' exists, so setting a radius never creates crowning on a gear with zero drop. R must
            ' be at least L for the root to be real. Example: R = 50.005 and L = 1 give h ≈ 0.01,
            ' round-tripping the getter example.
            If dblCrowningDrop <> 0 Then
                dblCrowningDrop = value - Math.Sqrt(value ^ 2 - (dblCrowningFactor * 0.5 * dblFaceWidth) ^ 2)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Narrowed to Short by CShort, so a value outside the Int16 range raises an OverflowException.
    ''' </summary>
    <Browsable(False)> _
    Public Property intPlanetSerialized() As Integer
        Get
            Return m_intPlanetSerialized
        End Get
        Set(value As Integer)
            m_intPlanetSerialized = CShort(value)
        End Set
    End Property
    <Browsable(False)> _
    Public ReadOnly Property dblLead() As Double        'Only used in Part 1B
        Get
            ' Multiplies the pitch circumference by Formulas.Cotan of the helix angle, after
            ' converting the angle from degrees to radians.
            Return dblPitchDiameter * Math.PI * Formulas.Cotan(m_dblHelicalAngle * (Math.PI / 180))
        End Get
    End Property


#End Region 'Calculated Data Properties
#Region " Tooth Thickness & Backlash Properties "

    ''' <summary>
    ''' For the three company standards the getter returns the value from the matching global
    ''' options object. The setter still writes m_dblClearanceAdditional, but that value is returned
    ''' only for the other standards.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblClearanceAdditional() As Double
        Get
            Select Case Gear_Standard
                Case Standards.Company_Standard_1
                    Return Default1.objOptions.objCS1.dblClearanceAdditional
                Case Standards.Company_Standard_2
                    Return Default1.objOptions.objCS2.dblClearanceAdditional
                Case Standards.Company_Standard_3
                    Return Default1.objOptions.objCS3.dblClearanceAdditional
                Case Else
                    Return m_dblClearanceAdditional
            End Select
        End Get
        Set(value As Double)
            m_dblClearanceAdditional = value
        End Set
    End Property

#End Region 'Tooth Thickness & Backlash Properties
#Region " Lantern Pinion Properties "
    <Browsable(False)> _
    Public ReadOnly Property PlanetModeLegacy() As Options.PlanetMode
        Get
            Return m_PlanetMode
        End Get
    End Property

    ''' <summary>
    ''' Number of teeth to pattern. First_10 caps the tooth count at 10, so 24 teeth give 10 and 7
    ''' teeth give 7. None and any unlisted value give 0.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property intTeethToPattern() As Integer
        Get
            Select Case m_TeethToPattern
                Case TeethToPattern.First_10
                    If intNumberOfTeeth < 10 Then Return intNumberOfTeeth Else Return 10
                Case TeethToPattern.All
                    Return intNumberOfTeeth
                Case TeethToPattern.None
                    Return 0
                Case Else
                    Return 0
            End Select
        End Get
    End Property

#End Region 'Lantern Pinion Properties
#Region " Design Convention Properties "
    ''' <summary>
    ''' Fillet coefficient chosen by Gear_Standard. Custom_Coefficients, Free_Form and unlisted
    ''' standards return the stored field. The company standards read the options objects. The rest
    ''' return fixed values.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblFilletCoef() As Double
        Get
            Select Case Gear_Standard
                Case Standards.Custom_Coefficients
                    Return m_dblFilletCoef
                Case Standards.Free_Form
                    Return m_dblFilletCoef
                Case Standards.Stub_Involute_20deg
                    Return 0.3
                Case Standards.Coarse_Pitch_Involute_20deg
                    ' For each coarse and fine pitch standard, Full_Fillet_Radius selects the
                    ' standard-specific coefficient, and every other manufacturing method gets
                    ' 0.3.
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then Return 0.428 Else Return 0.3
                Case Standards.Coarse_Pitch_Involute_25deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then Return 0.3125 Else Return 0.3
                Case Standards.Fine_Pitch_Involute_14deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then Return 0.55 Else Return 0.3
                Case Standards.Fine_Pitch_Involute_20deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then Return 0.428 Else Return 0.3
                Case Standards.Fine_Pitch_Involute_25deg
                    ' Fine_Pitch_Involute_25deg without a full fillet falls through to a diametral
                    ' pitch scale. For example, DP 48 gives 0.2, DP 64 gives 0.157, and DP 20
                    ' gives 0.3 because 20 is not above 20.
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then Return 0.3125
                    Select Case dblDiametralPitch
                        Case Is > 100
                            Return 0.1
                        Case Is > 60
                            Return 0.157
                        Case Is > 40
                            Return 0.2
                        Case Is > 20
                            Return 0.25
                        Case Else
                            Return 0.3
                    End Select
                Case Standards.DIN_867
                    Return 0.375
                Case Standards.PGT1_Tooth_Form
                    Return 0.43032635
                Case Standards.PGT2_Tooth_Form
                    Return 0.35235584
                Case Standards.PGT3_Tooth_Form
                    Return 0.30037551
                Case Standards.PGT4_Tooth_Form
                    Return 0.24839517
                Case Standards.BS_436
                    Return 0.39
                Case Standards.British_Standard_Class_A1
                    Return 0.29469
                Case Standards.British_Standard_Class_A2_B_and_C
                    Return 0.39
                Case Standards.JIS_B_1701_1973
                    Return 0.375
                Case Standards.Company_Standard_1
                    Return Default1.objOptions.objCS1.dblFilletCoefficient
                Case Standards.Company_Standard_2
                    Return Default1.objOptions.objCS2.dblFilletCoefficient
                Case Standards.Company_Standard_3
                    Return Default1.objOptions.objCS3.dblFilletCoefficient
                Case Else
                    Return m_dblFilletCoef
            End Select
        End Get
        Set(value As Double)
            ' The stored value takes effect only for the standards whose getter branch returns
            ' m_dblFilletCoef.
            m_dblFilletCoef = value
        End Set
    End Property

#End Region 'Design Convention Properties
#Region " ISO Tolerance Properties "
    ''' <summary>
    ''' Runout tolerance. Returns 0 when the class is outside 3 to 15, there are fewer than 6
    ''' virtual teeth, or the normal pitch is below 0.5. It also returns 0 above a pitch cap of 8
    ''' for classes 3 to 5 and 20 for classes 6 to 15.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblMaxRunout() As Double
        Get
            Dim x As Double
            If intAGMA_Class < 3 Then Return 0
            If intNumberOfTeethVitrual < 6 Then Return 0
            If dblNormalPitch < 0.5 Then Return 0
            If intAGMA_Class > 15 Then Return 0
            If intAGMA_Class < 6 And dblNormalPitch > 8 Then Return 0
            If intAGMA_Class > 5 And intAGMA_Class < 16 And dblNormalPitch > 20 Then Return 0
            ' The tooth-count limit is min(1200, 400 * normal pitch). Pitch 2 allows up to 800
            ' virtual teeth, and pitches of 3 or more keep the 1200 cap.
            x = 1200
            If 400 * dblNormalPitch < 1200 Then x = 400 * dblNormalPitch
            If intNumberOfTeethVitrual > x Then Return 0

            Dim Fr As Double
            ' Each class step below 8 multiplies the result by 1.4, and each step above divides by
            ' it. Example: 20 teeth, pitch 4, class 8 gives 58 * 20^0.238 * 4^-0.722 ≈ 58 * 2.040
            ' * 0.368 ≈ 43.5, before Tolerance.gtRound and scaling by Inch.
            Fr = 58 * intNumberOfTeethVitrual ^ 0.238 * dblNormalPitch ^ -0.722 * 1.4 ^ (8 - intAGMA_Class)
            Fr = CDbl(Tolerance.gtRound(Fr))
            Return Fr * Inch
        End Get
    End Property
    ''' <summary>
    ''' Uses the same gate as runout, except the normal pitch cap is 20 for every accepted class.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblPitchVariation() As Double
        Get
            Dim x As Double
            If intAGMA_Class < 3 Then Return 0
            If intNumberOfTeethVitrual < 6 Then Return 0
            If dblNormalPitch < 0.5 Then Return 0
            If intAGMA_Class > 15 Then Return 0
            If dblNormalPitch > 20 Then Return 0
            x = 1200
            If 400 * dblNormalPitch < 1200 Then x = 400 * dblNormalPitch
            If intNumberOfTeethVitrual > x Then Return 0

            Dim fu As Double
            ' Same structure as runout but with its own coefficient and exponents, and 1.42 per
            ' class step instead of 1.4.
            fu = 10.5 * intNumberOfTeethVitrual ^ 0.177 * dblNormalPitch ^ -0.401 * 1.42 ^ (8 - intAGMA_Class)
            fu = CDbl(Tolerance.gtRound(fu))
            Return fu * Inch
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property dblProfileTolerance() As Double
        Get
            Dim x As Double
            If intAGMA_Class < 3 Then Return 0
            If intNumberOfTeethVitrual < 6 Then Return 0
            If dblNormalPitch < 0.5 Then Return 0
            If intAGMA_Class > 15 Then Return 0
            If dblNormalPitch > 20 Then Return 0
            x = 1200
            If 400 * dblNormalPitch < 1200 Then x = 400 * dblNormalPitch
            If intNumberOfTeethVitrual > x Then Return 0


            ' Profile form tolerance: same gate as pitch variation, with its own coefficient and
            ' exponents and 1.4 per class step.
            Dim ffa As Double
            ffa = 21.5 * intNumberOfTeethVitrual ^ 0.154 * dblNormalPitch ^ -0.589 * 1.4 ^ (8 - intAGMA_Class)
            ffa = CDbl(Tolerance.gtRound(ffa))
            Return ffa * Inch
        End Get
    End Property
    ''' <summary>
    ''' Accepted only for classes 8 to 15, and returns 0 when the face width exceeds 10 inches (10 *
    ''' Inch).
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblToothAlignmentTolerance() As Double
        Get
            Dim FHb As Double
            If intAGMA_Class < 8 Then Return 0
            If intNumberOfTeethVitrual < 6 Then Return 0
            If dblNormalPitch < 0.5 Then Return 0
            If intAGMA_Class > 15 Then Return 0
            If dblNormalPitch > 20 Then Return 0
            Dim x As Double
            x = 1200
            If 400 * dblNormalPitch < 1200 Then x = 400 * dblNormalPitch
            If intNumberOfTeethVitrual > x Then Return 0
            If dblFaceWidth > 10 * Inch Then Return 0

            ' A cubic in the class gives the base value, used directly up to 1 inch of face width
            ' and otherwise scaled by (face width in inches)^0.72. Example: class 8 gives -1.249 +
            ' 8.728 - 21.534 + 18.956 ≈ 4.90, and a 2-inch face multiplies this by 2^0.72 ≈ 1.647
            ' to about 8.07.
            If dblFaceWidth <= 1.0 * Inch Then
                FHb = -0.00244 * intAGMA_Class ^ 3 + 0.13638 * intAGMA_Class ^ 2 - 2.69177 * intAGMA_Class + 18.956
            Else
                FHb = (-0.00244 * intAGMA_Class ^ 3 + 0.13638 * intAGMA_Class ^ 2 - 2.69177 * intAGMA_Class + 18.956) * (dblFaceWidth / Inch) ^ 0.72
            End If
            FHb = CDbl(Tolerance.gtRound(FHb))
            Return FHb * Inch
        End Get
    End Property
    ''' <summary>
    ''' Total index tolerance. The minimum pitch depends on the class: 12 for class 5, 0.5 for
    ''' classes 6 to 14, 20 for class 15. The maximum pitch is 120, and the tooth limit is min(1200,
    ''' 200 * pitch).
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblTotalIndexTolerance() As Double
        Get
            Dim x, Fp_units As Double
            If intAGMA_Class < 5 Then Return 0
            If intNumberOfTeethVitrual < 6 Then Return 0
            If dblNormalPitch < 12 And intAGMA_Class = 5 Then Return 0
            If dblNormalPitch < 0.5 And (intAGMA_Class > 5 And intAGMA_Class < 15) Then Return 0
            If dblNormalPitch < 20 And intAGMA_Class = 15 Then Return 0
            If intAGMA_Class > 15 Then Return 0
            If dblNormalPitch > 120 Then Return 0
            x = 1200
            If 200 * dblNormalPitch < 1200 Then x = 200 * dblNormalPitch
            If intNumberOfTeethVitrual > x Then Return 0


            ' The three tooth-count bands use different coefficients and exponents. Above 32
            ' virtual teeth the tooth count drops out of the formula entirely.
            If intNumberOfTeethVitrual <= 20 Then
                Fp_units = 54.7 * intNumberOfTeethVitrual ^ -0.24 * dblNormalPitch ^ -0.24 * 1.4 ^ (8 - intAGMA_Class)
            ElseIf intNumberOfTeethVitrual > 20 And intNumberOfTeethVitrual <= 32 Then
                Fp_units = 38.2 * intNumberOfTeethVitrual ^ -0.13 * dblNormalPitch ^ -0.23 * 1.4 ^ (8 - intAGMA_Class)
            ElseIf intNumberOfTeethVitrual > 32 Then
                Fp_units = 25 * dblNormalPitch ^ -0.24 * 1.4 ^ (8 - intAGMA_Class)
            End If

            Fp_units = CDbl(Tolerance.gtRound(Fp_units))
            Return Fp_units * Inch

        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property dblTotalCompositeTolerance() As Double
        Get
            Dim Fic As Double
            Dim x As Double
            If intAGMA_Class < 5 Then Return 0
            If intNumberOfTeethVitrual < 6 Then Return 0
            If dblNormalPitch < 12 And intAGMA_Class = 5 Then Return 0
            If dblNormalPitch < 0.5 And (intAGMA_Class > 5 And intAGMA_Class < 15) Then Return 0
            If dblNormalPitch < 20 And intAGMA_Class = 15 Then Return 0
            If intAGMA_Class > 15 Then Return 0
            If dblNormalPitch > 120 Then Return 0
            x = 1200
            If 200 * dblNormalPitch < 1200 Then x = 200 * dblNormalPitch
            If intNumberOfTeethVitrual > x Then Return 0


            ' dblA is derived from Formulas.Log10 of the normal pitch and enters the formulas
            ' through the 1.16^(10 - dblA) factor.
            Dim dblA = 5.0337 * Formulas.Log10(dblNormalPitch) - 0.5153

            ' Small tooth counts (up to 20.2) use the 20.2 reference, with a correction term
            ' subtracted at pitch 20 or above. That term is zero at pitch exactly 20, so the two
            ' small-tooth branches agree at the boundary. Larger tooth counts use their own count
            ' with coefficient 14.5.
            If intNumberOfTeethVitrual <= 20.2 And dblNormalPitch >= 20 Then
                Fic = 15 * ((20.2 / dblNormalPitch) ^ (0.24 * dblNormalPitch ^ -0.15) * 1.16 ^ (10 - dblA) * 1.4 ^ (8 - intAGMA_Class)) _
                - 0.075 * (20 - dblNormalPitch) * (20 - intNumberOfTeethVitrual) / dblNormalPitch
            ElseIf intNumberOfTeethVitrual <= 20.2 And dblNormalPitch < 20 Then
                Fic = 15 * ((20.2 / dblNormalPitch) ^ (0.24 * dblNormalPitch ^ -0.15) * 1.16 ^ (10 - dblA) * 1.4 ^ (8 - intAGMA_Class))
            ElseIf intNumberOfTeethVitrual > 20.2 Then
                Fic = 14.5 * ((intNumberOfTeethVitrual / dblNormalPitch) ^ (0.24 * dblNormalPitch ^ -0.15) * 1.16 ^ (10 - dblA) * 1.4 ^ (8 - intAGMA_Class))
            End If
            Fic = CDbl(Tolerance.gtRound(Fic))
            Return Fic * Inch
        End Get
    End Property
    ''' <summary>
    ''' DIN_867 returns the DIN tolerance converted by dividing by 1000. ISO_1328_1995 returns the
    ''' stored ISO profile deviation. All other standards use the AGMA class and tooth thickness
    ''' code.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblToothThicknessTolerance() As Double
        Get
            If Gear_Standard = Standards.DIN_867 Then
                ' Whether or not the series is "none", the result is the same: for example, a DIN
                ' value of 25 returns 0.025.
                Select Case strDINToleranceSeries.ToUpper
                    Case "none".ToUpper
                        Return intDINToothThicknessTolerance / 1000
                End Select
                Return intDINToothThicknessTolerance / 1000

            ElseIf Gear_Standard = Standards.ISO_1328_1995 Then
                Return dblISO_TotalProfileDeviation_um

            Else
                Dim i, fp As Double
                ' Class 0 means no tolerance class, so the tolerance is taken as the gap between
                ' nominal and minimum tooth thickness.
                If intAGMA_Class = 0 Then
                    Return dblToothThickness - dblToothThicknessMinimum
                ElseIf intAGMA_Class < 100 Then

                    ' Each tooth thickness code sets the exponent i and a pitch window that
                    ' depends on the class. Any class and pitch pair outside its window returns 0.
                    ' For example, code C accepts class 6 only between pitch 20 and 32.
                    Dim D As Double = dblNormalPitch
                    Dim intClass As Integer = AGMA_Class
                    Select Case Code_Tooth_Thickness
                        Case ToothThicknessCode.A
                            i = 1
                            If intClass = 3 Or intClass = 4 Then
                                If D >= 0.5 And D <= 5.08 Then
                                Else
                                    Return 0
                                End If
                            ElseIf intClass = 5 Then
                                If D >= 0.5 And D <= 8.4667 Then
                                Else
                                    Return 0
                                End If
                            ElseIf intClass = 6 Then
                                If D >= 0.5 And D <= 32 Then
                                Else
                                    Return 0
                                End If
                            ElseIf intClass > 6 Then
                                If D >= 0.5 And D <= 127 Then
                                Else
                                    Return 0
                                End If
                            Else
                                Return 0
                            End If
                        Case ToothThicknessCode.B
                            i = 2
                            If intClass = 5 Then
                                If D >= 2 And D <= 8.4667 Then
                                Else
                                    Return 0
                                End If
                            ElseIf intClass = 6 Then
                                If D >= 2 And D <= 32 Then
                                Else
                                    Return 0
                                End If
                            ElseIf intClass > 6 Then
                                If D >= 2 And D <= 127 Then
                                Else
                                    Return 0
                                End If
                            Else
                                Return 0
                            End If
                        Case ToothThicknessCode.C
                            i = 3
                            If intClass = 6 Then
                                If D >= 20 And D <= 32 Then
                                Else
                                    Return 0
                                End If
                            ElseIf intClass >= 7 And intClass <= 15 Then
                                If D >= 2 And D <= 127 Then
                                Else
                                    Return 0
                                End If
                            Else
                                Return 0
                            End If
                        Case ToothThicknessCode.D
                            i = 4
                            If D < 8.4667 Then Return 0
                            If D > 127 Then Return 0
                            If intClass < 7 Then Return 0
                    End Select

                    ' In inches, the three pitch bands each use their own power law. The factor
                    ' 2^(1 - i) halves the value per code letter: A × 1, B × 0.5, C × 0.25, D ×
                    ' 0.125. Example: pitch 10, code A gives 0.02634 * 10^-0.8 ≈ 0.00417.
                    If Units = ciUnits.Inches Then

                        If 0.5 <= D And D < 6 Then
                            fp = 0.03769 * 2 ^ (1 - i) * D ^ -1

                        ElseIf 6 <= D And D < 48 Then
                            fp = 0.02634 * 2 ^ (1 - i) * D ^ -0.8

                        ElseIf 48 <= D And D <= 120 Then
                            fp = 0.01215 * 2 ^ (1 - i) * D ^ -0.6

                        End If
                        ' Pitches that fall in none of the bands leave fp at 0. The result is
                        ' scaled by Inch and rounded to 4 decimals.
                        Return Math.Round(fp * Inch, 4)
                    Else
                        ' In metric units the pitch is converted to a module, du = 25.4 / D, and
                        ' matched against three module bands. The result is rounded to 3 decimals
                        ' without Inch scaling. Example: D = 10 gives du = 2.54, which falls in
                        ' the middle band: 0.0503 * 2.54^0.8 ≈ 0.106 for code A.
                        Dim du As Double = 25.4 / D
                        If 4 < du And du <= 50 Then
                            fp = 0.0377 * 2 ^ (1 - i) * du

                        ElseIf 0.5 < 25.4 / D And 25.4 / D <= 4 Then
                            fp = 0.0503 * 2 ^ (1 - i) * du ^ 0.8

                        ElseIf 0.2 <= du And du <= 0.5 Then
                            fp = 0.0443 * 2 ^ (1 - i) * du ^ 0.6

                        End If
                        Return Math.Round(fp, 3)
                    End If
                Else
                    ' Classes of 100 or more give no tolerance.
                    Return 0
                End If


            End If
        End Get

    End Property
#End Region 'ISO Tolerance Properties
#End Region 'Properties
#Region " Tooth Thickness Properties "
    ''' <summary>
    ''' DIN tooth thickness tolerance, looked up from the series and the pitch diameter in
    ''' millimetres.
    ''' </summary>
    <Browsable(False)> _
    Public Property intDINToothThicknessTolerance() As Integer
        Get

            ' Series "none" returns the value entered by the user in m_intStream slot 3. Series
            ' "21" to "30" are table lookups over the same pitch diameter bands, with limits of
            ' 10, 50, 125, 280, 560, 1000, 1600, 2500, 4000, 6300 and 10000 mm. Each higher series
            ' gives larger values. Example: series "25" with a 100 mm pitch diameter returns 40.
            Select Case strDINToleranceSeries
                Case "none"
                    Return m_intStream(3)                 'TT slot contains the tolerance value
                Case "21"
                    With Me                   'mm
                        If .dblPitchDiameterMM <= 10 Then Return 3
                        If .dblPitchDiameterMM <= 50 Then Return 5
                        If .dblPitchDiameterMM <= 125 Then Return 6
                        If .dblPitchDiameterMM <= 280 Then Return 8
                        If .dblPitchDiameterMM <= 560 Then Return 10
                        If .dblPitchDiameterMM <= 1000 Then Return 12
                        If .dblPitchDiameterMM <= 1600 Then Return 16
                        If .dblPitchDiameterMM <= 2500 Then Return 20
                        If .dblPitchDiameterMM <= 4000 Then Return 25
                        If .dblPitchDiameterMM <= 6300 Then Return 30
                        If .dblPitchDiameterMM <= 10000 Then Return 40
                    End With
                Case "22"
                    With Me                  'mm
                        If .dblPitchDiameterMM <= 10 Then Return 5
                        If .dblPitchDiameterMM <= 50 Then Return 8
                        If .dblPitchDiameterMM <= 125 Then Return 10
                        If .dblPitchDiameterMM <= 280 Then Return 12
                        If .dblPitchDiameterMM <= 560 Then Return 16
                        If .dblPitchDiameterMM <= 1000 Then Return 20
                        If .dblPitchDiameterMM <= 1600 Then Return 25
                        If .dblPitchDiameterMM <= 2500 Then Return 30
                        If .dblPitchDiameterMM <= 4000 Then Return 40
                        If .dblPitchDiameterMM <= 6300 Then Return 50
                        If .dblPitchDiameterMM <= 10000 Then Return 60
                    End With
                Case "23"
                    With Me                  'mm
                        If .dblPitchDiameterMM <= 10 Then Return 8
                        If .dblPitchDiameterMM <= 50 Then Return 12
                        If .dblPitchDiameterMM <= 125 Then Return 16
                        If .dblPitchDiameterMM <= 280 Then Return 20
                        If .dblPitchDiameterMM <= 560 Then Return 25
                        If .dblPitchDiameterMM <= 1000 Then Return 30
                        If .dblPitchDiameterMM <= 1600 Then Return 40
                        If .dblPitchDiameterMM <= 2500 Then Return 50
                        If .dblPitchDiameterMM <= 4000 Then Return 60
                        If .dblPitchDiameterMM <= 6300 Then Return 80
                        If .dblPitchDiameterMM <= 10000 Then Return 100
                    End With
                Case "24"
                    With Me                   'mm
                        If .dblPitchDiameterMM <= 10 Then Return 12
                        If .dblPitchDiameterMM <= 50 Then Return 20
                        If .dblPitchDiameterMM <= 125 Then Return 25
                        If .dblPitchDiameterMM <= 280 Then Return 30
                        If .dblPitchDiameterMM <= 560 Then Return 40
                        If .dblPitchDiameterMM <= 1000 Then Return 50
                        If .dblPitchDiameterMM <= 1600 Then Return 60
                        If .dblPitchDiameterMM <= 2500 Then Return 80
                        If .dblPitchDiameterMM <= 4000 Then Return 100
                        If .dblPitchDiameterMM <= 6300 Then Return 130
                        If .dblPitchDiameterMM <= 10000 Then Return 160
                    End With
                Case "25"
                    With Me                   'mm
                        If .dblPitchDiameterMM <= 10 Then Return 20
                        If .dblPitchDiameterMM <= 50 Then Return 30
                        If .dblPitchDiameterMM <= 125 Then Return 40
                        If .dblPitchDiameterMM <= 280 Then Return 50
                        If .dblPitchDiameterMM <= 560 Then Return 60
                        If .dblPitchDiameterMM <= 1000 Then Return 80
                        If .dblPitchDiameterMM <= 1600 Then Return 100
                        If .dblPitchDiameterMM <= 2500 Then Return 130
                        If .dblPitchDiameterMM <= 4000 Then Return 160
                        If .dblPitchDiameterMM <= 6300 Then Return 200
                        If .dblPitchDiameterMM <= 10000 Then Return 250
                    End With
                Case "26"
                    With Me                  'mm
                        If .dblPitchDiameterMM <= 10 Then Return 30
                        If .dblPitchDiameterMM <= 50 Then Return 50
                        If .dblPitchDiameterMM <= 125 Then Return 60
                        If .dblPitchDiameterMM <= 280 Then Return 80
                        If .dblPitchDiameterMM <= 560 Then Return 100
                        If .dblPitchDiameterMM <= 1000 Then Return 130
                        If .dblPitchDiameterMM <= 1600 Then Return 160
                        If .dblPitchDiameterMM <= 2500 Then Return 200
                        If .dblPitchDiameterMM <= 4000 Then Return 250
                        If .dblPitchDiameterMM <= 6300 Then Return 300
                        If .dblPitchDiameterMM <= 10000 Then Return 400
                    End With
                Case "27"
                    With Me                     'mm
                        If .dblPitchDiameterMM <= 10 Then Return 50
                        If .dblPitchDiameterMM <= 50 Then Return 80
                        If .dblPitchDiameterMM <= 125 Then Return 100
                        If .dblPitchDiameterMM <= 280 Then Return 130
                        If .dblPitchDiameterMM <= 560 Then Return 160
                        If .dblPitchDiameterMM <= 1000 Then Return 200
                        If .dblPitchDiameterMM <= 1600 Then Return 250
                        If .dblPitchDiameterMM <= 2500 Then Return 300
                        If .dblPitchDiameterMM <= 4000 Then Return 400
                        If .dblPitchDiameterMM <= 6300 Then Return 500
                        If .dblPitchDiameterMM <= 10000 Then Return 600
                    End With

                Case "28"
                    With Me                         'mm
                        If .dblPitchDiameterMM <= 10 Then Return 80
                        If .dblPitchDiameterMM <= 50 Then Return 130
                        If .dblPitchDiameterMM <= 125 Then Return 160
                        If .dblPitchDiameterMM <= 280 Then Return 200
                        If .dblPitchDiameterMM <= 560 Then Return 250
                        If .dblPitchDiameterMM <= 1000 Then Return 300
                        If .dblPitchDiameterMM <= 1600 Then Return 400
                        If .dblPitchDiameterMM <= 2500 Then Return 500
                        If .dblPitchDiameterMM <= 4000 Then Return 600
                        If .dblPitchDiameterMM <= 6300 Then Return 800
                        If .dblPitchDiameterMM <= 10000 Then Return 1000
                    End With

                Case "29"
                    With Me              'mm
                        If .dblPitchDiameterMM <= 10 Then Return 130
                        If .dblPitchDiameterMM <= 50 Then Return 200
                        If .dblPitchDiameterMM <= 125 Then Return 250
                        If .dblPitchDiameterMM <= 280 Then Return 300
                        If .dblPitchDiameterMM <= 560 Then Return 400
                        If .dblPitchDiameterMM <= 1000 Then Return 500
                        If .dblPitchDiameterMM <= 1600 Then Return 600
                        If .dblPitchDiameterMM <= 2500 Then Return 800
                        If .dblPitchDiameterMM <= 4000 Then Return 1000
                        If .dblPitchDiameterMM <= 6300 Then Return 1300
                        If .dblPitchDiameterMM <= 10000 Then Return 1600
                    End With

                Case "30"
                    With Me                 'mm
                        If .dblPitchDiameterMM <= 10 Then Return 200
                        If .dblPitchDiameterMM <= 50 Then Return 300
                        If .dblPitchDiameterMM <= 125 Then Return 400
                        If .dblPitchDiameterMM <= 280 Then Return 500
                        If .dblPitchDiameterMM <= 560 Then Return 600
                        If .dblPitchDiameterMM <= 1000 Then Return 800
                        If .dblPitchDiameterMM <= 1600 Then Return 1000
                        If .dblPitchDiameterMM <= 2500 Then Return 1300
                        If .dblPitchDiameterMM <= 4000 Then Return 1600
                        If .dblPitchDiameterMM <= 6300 Then Return 2000
                        If .dblPitchDiameterMM <= 10000 Then Return 2400
                    End With
            End Select
            ' Reached for an unknown series or a pitch diameter above 10000 mm, giving 0.
            Return 0
        End Get
        Set(value As Integer)

            ' Only values from 0 to 10000 are accepted, and IsDirty is raised only when the stored
            ' value actually changes. The slot is written under any series, but the getter reads
            ' it back only for "none".
            If value >= 0 And value <= 10000 Then
                If m_intStream(3) <> value Then IsDirty = True
                m_intStream(3) = value
            End If
        End Set
    End Property
#End Region 'Tooth Thickness Properties

End Class
