' Computes ANSI/AGMA 2015-1-A01 gear tolerances and the spur gear's basic geometry: diameters,
' transverse and normal pressure angle, and tooth thickness limits. Each tolerance has two
' properties: a hidden Double property applies the formula, and a grid-visible String property
' formats the result or shows "n/a". All tolerance formulas share the reference diameter dbldT,
' the class number intAGMA_Class and the LengthUnits setting. Geometry flows from tooth count and
' pitch through pitch diameter to base diameter, and the transverse pressure angle is derived from
' the standard-dependent normal angle and the helix angle. For the 2015 classes, the minimum tooth
' thickness reuses the total profile tolerance computed here.
Option Strict On

Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

Partial Public Class Spur
    Inherits Materials


#Region "AGMA 2015-01-A01"

    '        ANSI/AGMA 2015-1-A01
    '       Formulas
    <Browsable(False)>
    Public ReadOnly Property dbldT() As Double
        Get
            ' Divides the major diameter by Inch and multiplies by 25.4, the inch-to-millimetre
            ' pattern used throughout, then removes two normal modules, so dT is in millimetres
            ' whatever the display units. Example: a major diameter of 4.0 after dividing by Inch
            ' gives 101.6 mm; with a normal module of 2 the result is 97.6 mm, the value used in
            ' the worked examples below.
            Return dblMajorDiameter / Inch * 25.4 - 2.0# * dblNormalModule
        End Get
    End Property

    ''' <summary>
    ''' Shows dT only for classes 102 through 111 read from the AGMA_Class enum; every other class
    ''' displays "n/a". This is narrower than the class &gt; 100 test the tolerance properties use.
    ''' </summary>
    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("dT")>
    Public ReadOnly Property Diameter_Tolerance() As String
        Get
            If CInt(AGMA_Class) >= 102 And CInt(AGMA_Class) <= 111 Then
                If LengthUnits = "in" Then
                    ' dT is held in millimetres, so the inch display divides by 25.4; 97.6 mm
                    ' shows as about 3.843 in.
                    Return Format(dbldT / 25.4, strDecimals & LengthUnits)
                Else
                    Return Format(dbldT, strDecimals & LengthUnits)
                End If
            End If
            Return "n/a"
        End Get

    End Property

    ''' <summary>
    ''' Single pitch deviation tolerance fptT. Returns micrometres when LengthUnits is "mm" and
    ''' inches for any other setting. Class numbers of 100 or below, and dT outside 5 to 10000 mm,
    ''' return Nothing, which for a Double is 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSinglePitchDeviationTolerance() As Double
        '        fptT = 
        '       If (5 <= d AndAlso d <= 400),
        'Return: 	0,3 x mn + 0,003 x d + 5,2						Round by: around 1 um
        'Or: If (400 <= d AndAlso d <= 10000),
        'Return: 	0,3 x mn + 0,12 x d + 4							Round by: around 1 um
        'Or: Else,
        'Return: Nothing

        Get
            If intAGMA_Class > 100 Then
                ' A dT of exactly 400 satisfies this first test, so the second formula applies
                ' only above 400.
                If 5 <= dbldT And dbldT <= 400 Then
                    Dim dblValueA As Double = 0.3 * dblNormalModule + 0.003 * dbldT + 5.2
                    If LengthUnits = "mm" Then

                        ' Each class step scales the class-105 value by √2, so class 107 doubles
                        ' it and class 103 halves it. Example: mn 2 and dT 97.6 give 0.6 + 0.2928
                        ' + 5.2 = 6.0928 µm at class 105 and 12.19 µm at class 107, before
                        ' RoundingAGMA2015 is applied.
                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                    Else

                        ' Multiplying micrometres by Inch / 25.4 gives thousandths of an inch in
                        ' internal units. The rounding is done on that value with the "in" tag,
                        ' and the final division by 1000 yields inches: 25.4 µm becomes 1 and then
                        ' 0.001.
                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                    End If
                ElseIf 400 <= dbldT And dbldT <= 10000 Then
                    Dim dblValueA As Double = 0.3 * dblNormalModule + 0.12 * dbldT + 4.0#
                    If LengthUnits = "mm" Then

                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                    Else

                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                    End If
                Else
                    ' The display property shows a zero tolerance for this case rather than "n/a".
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("fptT")>
    Public ReadOnly Property Single_Pitch_Deviation_Tolerance() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    ' The inch format prefixes strDecimals to a literal "0in", while the
                    ' micrometre format always shows one decimal.
                    Return Format(dblSinglePitchDeviationTolerance, strDecimals & "0in")
                Else
                    Return Format(dblSinglePitchDeviationTolerance, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get

    End Property

    ''' <summary>
    ''' Cumulative pitch deviation tolerance FpT. It has the same class gate, dT ranges, √2 class
    ''' scaling and unit handling as fptT. Example: mn 2 and dT 97.6 give 0.6 + 2.928 + 20 = 23.528
    ''' µm at class 105.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblCumulativePitchDeviationTolerance() As Double
        '        FpT =
        '       If (5 <= d AndAlso d <= 400),
        'Return: 	0,3 x mn + 0,03 x d + 20						Round by: around 1 um
        'Or: If (400 <= d AndAlso d<= 10000),
        'Return: 	0,3 x mn + 1,25 x Ö(d) + 7					Round by: around 1 um
        'Or: Else,
        'Return: Nothing

        Get
            If intAGMA_Class > 100 Then
                If 5 <= dbldT And dbldT <= 400 Then
                    Dim dblValueA As Double = 0.3 * dblNormalModule + 0.03 * dbldT + 20.0#
                    If LengthUnits = "mm" Then

                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                    Else

                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                    End If
                ElseIf 400 <= dbldT And dbldT <= 10000 Then
                    ' Above 400 mm the diameter term grows with √dT instead of linearly; at dT 900
                    ' with mn 2 this gives 0.6 + 37.5 + 7 = 45.1 µm at class 105.
                    Dim dblValueA As Double = 0.3 * dblNormalModule + 1.25 * Math.Sqrt(dbldT) + 7.0#

                    If LengthUnits = "mm" Then
                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                    Else
                        Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                    End If
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("FpT")>
    Public ReadOnly Property Cumulative_Pitch_Deviation_Tolerance() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblCumulativePitchDeviationTolerance, strDecimals & "0in")

                Else
                    Return Format(dblCumulativePitchDeviationTolerance, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Tooth-to-tooth single flank composite tolerance fisT, with no dT range check, only the class
    ''' gate. Example: mn 2 and dT 97.6 give 0.06 + 0.2928 + 2 = 2.3528 µm at class 105.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSingleFlankCompositeToleranceT2T() As Double
        '        fisT =
        '       Direct Value, no limits
        'Return: 	0,03 x mn + 0,003 x dT + 2

        Get
            If intAGMA_Class > 100 Then
                Dim dblValueA As Double = 0.03 * dblNormalModule + 0.003 * dbldT + 2.0#
                If LengthUnits = "mm" Then

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                Else

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                End If
            Else
                Return Nothing
            End If
        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("fisT tooth to tooth")>
    Public ReadOnly Property Single_Flank_Composite_Tolerance_T2T() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblSingleFlankCompositeToleranceT2T, strDecimals & "0in")
                Else
                    Return Format(dblSingleFlankCompositeToleranceT2T, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get

    End Property

    ''' <summary>
    ''' Total single flank composite tolerance FisT, not gated by dT. It uses the same expression as
    ''' the total profile tolerance below, but returns micrometres in the "mm" branch. Example: mn 2
    ''' and dT 97.6 give 4.525 + 2.173 + 0.7 = 7.398 µm at class 105.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSingleFlankCompositeToleranceTotal() As Double
        '        FisT =
        '       Direct Value, no limits
        'Return: 	3,2 x Ö(mn) + 0,22 x Ö(dT) + 0,7

        Get
            If intAGMA_Class > 100 Then
                Dim dblValueA As Double = 3.2 * Math.Sqrt(dblNormalModule) + 0.22 * Math.Sqrt(dbldT) + 0.7
                If LengthUnits = "mm" Then

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                Else

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                End If
            Else
                Return Nothing
            End If
        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("FisT")>
    Public ReadOnly Property Single_Flank_Composite_Tolerance_Total() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblSingleFlankCompositeToleranceTotal, strDecimals & "0in")
                Else
                    Return Format(dblSingleFlankCompositeToleranceTotal, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get


    End Property

    ''' <summary>
    ''' Total profile tolerance FaT. Unlike its neighbours, the "mm" branch divides by 1000 and so
    ''' returns millimetres. The display multiplies it back by 1000, and dblToothThicknessMinimum
    ''' subtracts this value from a thickness, so both depend on that scale.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblProfileToleranceTotal() As Double
        '        FaT = Direct Value, no Limit
        'Return: 	3,2 x Ö(mn) + 0,22 x Ö(dT) + 0,7

        Get
            If intAGMA_Class > 100 Then
                Dim dblValueA As Double = 3.2 * Math.Sqrt(dblNormalModule) + 0.22 * Math.Sqrt(dbldT) + 0.7
                If LengthUnits = "mm" Then

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um") / 1000
                Else

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                End If
            Else
                Return Nothing
            End If
        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("FaT")>
    Public ReadOnly Property Profile_Tolerance_Total() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblProfileToleranceTotal, strDecimals & "0in")

                Else
                    ' Converts the millimetre value back to micrometres, so 0.0074 mm shows as
                    ' 7.4um.
                    Return Format(dblProfileToleranceTotal * 1000, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get

    End Property

    ''' <summary>
    ''' Profile slope tolerance fHaT, gated only by class. Example: mn 2 and dT 97.6 give 2.828 +
    ''' 1.383 + 0.5 = 4.711 µm at class 105.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblProfileSlopeTolerance() As Double
        '        fHaT = Direct Value, no Limit
        'Return:	2 x Ö(mn) + 0,14 x Ö(dT) + 0,5

        Get
            If intAGMA_Class > 100 Then
                Dim dblValueA As Double = 2.0# * Math.Sqrt(dblNormalModule) + 0.14 * Math.Sqrt(dbldT) + 0.5
                If LengthUnits = "mm" Then

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                Else

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                End If
            Else
                Return Nothing
            End If
        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("fHaT")>
    Public ReadOnly Property Profile_Slope_Tolerance() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblProfileSlopeTolerance, strDecimals & "0in")

                Else
                    Return Format(dblProfileSlopeTolerance, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get

    End Property

    ''' <summary>
    ''' Profile form tolerance ffaT, gated only by class. Example: mn 2 and dT 97.6 give 3.536 +
    ''' 1.679 + 0.5 = 5.715 µm at class 105.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblProfileFormTolerance() As Double
        '        ffaT = Direct Value, no Limit
        'Return:	2,5 x Ö(mn) + 0,17 x Ö(dT) + 0,5

        Get
            If intAGMA_Class > 100 Then
                Dim dblValueA As Double = 2.5 * Math.Sqrt(dblNormalModule) + 0.17 * Math.Sqrt(dbldT) + 0.5
                If LengthUnits = "mm" Then

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                Else

                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                End If
            Else
                Return Nothing
            End If
        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("ffaT")>
    Public ReadOnly Property Profile_Form_Tolerance() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblProfileFormTolerance, strDecimals & "0in")
                Else
                    Return Format(dblProfileFormTolerance, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Total helix tolerance FBT. Five nested checks must all pass: class, module, tooth count, dT
    ''' and face width. Failing any of them drops to the Nothing return, which is 0 as a Double.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblHelixToleranceTotal() As Double
        '        FBT =
        '       If (0.5 <= mn AndAlso mn <= 50)
        '           And (5 <= z <= 10000/mn)
        '           And (5mm <= dT <= 4000mm)
        '           And (4mm <= b <= 1000)
        'Return:	0.1 x Ö(dT) + 0,63 x Ö(b) + 4.2
        'Else
        'Return: Nothing

        Get
            If intAGMA_Class > 100 Then
                ' The module range is tested on dblModule, while the tooth-count limit below
                ' divides by dblNormalModule.
                If 0.5 <= dblModule And dblModule <= 50 Then ' Millimeter Module 
                    Dim dblMaximumSpurCount As Double = 10000 / dblNormalModule

                    ' Caps the tooth-count limit at 1000: mn 2 gives 5000, which is capped to
                    ' 1000; mn 20 gives 500, which is kept.
                    If dblMaximumSpurCount < 1000 Then dblMaximumSpurCount = dblMaximumSpurCount Else dblMaximumSpurCount = 1000
                    If 5 <= intNumberOfTeeth And intNumberOfTeeth <= dblMaximumSpurCount Then
                        If 5 <= dbldT And dbldT <= 4000 Then
                            ' Face width goes through the same Inch-to-millimetre conversion as dT
                            ' and must lie between 4 and 1000 mm.
                            If 4 <= dblFaceWidth / Inch * 25.4 And dblFaceWidth / Inch * 25.4 <= 1000 Then
                                ' Example: dT 97.6 and a face width of 20 mm give 0.988 + 2.817 +
                                ' 4.2 = 8.005 µm at class 105, before the √2 class scaling and
                                ' rounding.
                                Dim dblValueA As Double = 0.1 * Math.Sqrt(dbldT) + 0.63 * Math.Sqrt(dblFaceWidth / Inch * 25.4) + 4.2
                                If LengthUnits = "mm" Then

                                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                                Else

                                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                                End If
                            End If
                        End If
                    End If
                End If
                Return Nothing
            Else
                Return Nothing
            End If
        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("FBT")>
    Public ReadOnly Property Helix_Tolerance_Total() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblHelixToleranceTotal, strDecimals & "0in")
                Else
                    Return Format(dblHelixToleranceTotal, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get

    End Property

    ''' <summary>
    ''' Helix slope tolerance fHBT, with the same five checks and the same fall-through to 0 as the
    ''' total helix tolerance.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblHelixSlopeTolerance() As Double
        '        fHBT =
        '       If (0.5 <= mn AndAlso mn <= 50)
        '           And(5<=z<=10000/mn)
        '           And(5mm<=dT<=4000mm)
        '           And(4mm<=b<=1000)

        'Return:	0.07 x Ö(dT) + 0,45 x Ö(b) + 3
        'Else
        'Return: Nothing
        Get
            If intAGMA_Class > 100 Then
                If 0.5 <= dblModule And dblModule <= 50 Then ' Millimeter Module 
                    Dim dblMaximumSpurCount As Double = 10000 / dblNormalModule

                    If dblMaximumSpurCount < 1000 Then dblMaximumSpurCount = dblMaximumSpurCount Else dblMaximumSpurCount = 1000
                    If 5 <= intNumberOfTeeth And intNumberOfTeeth <= dblMaximumSpurCount Then
                        If 5 <= dbldT And dbldT <= 4000 Then
                            If 4 <= dblFaceWidth / Inch * 25.4 And dblFaceWidth / Inch * 25.4 <= 1000 Then
                                ' Example: dT 97.6 and a face width of 20 mm give 0.692 + 2.012 +
                                ' 3 = 5.704 µm at class 105.
                                Dim dblValueA As Double = 0.07 * Math.Sqrt(dbldT) + 0.45 * Math.Sqrt(dblFaceWidth / Inch * 25.4) + 3.0#
                                If LengthUnits = "mm" Then
                                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                                Else
                                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                                End If
                            End If
                        End If
                    End If
                End If
                Return Nothing
            Else
                Return Nothing
            End If
        End Get
    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("fHBT")>
    Public ReadOnly Property Helix_Slope_Tolerance() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblHelixSlopeTolerance, strDecimals & "0in")
                Else
                    Return Format(dblHelixSlopeTolerance, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Helix form tolerance ffBT. Its checks and expression match the helix slope tolerance, so the
    ''' two always return equal values.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblHelixFormTolerance() As Double
        '        ffBT = 
        'If (0.5 <= mn AndAlso mn <= 50)
        '           And(5<=z<=10000/mn)
        '           And(5mm<=dT<=4000mm)
        '           And(4mm<=b<=1000)
        'Return:	0.07 x Ö(dT) + 0,45 x Ö(b) + 3
        'Else
        'Return: Nothing
        Get
            If intAGMA_Class > 100 Then
                If 0.5 <= dblModule And dblModule <= 50 Then ' Millimeter Module 
                    Dim dblMaximumSpurCount As Double = 10000 / dblNormalModule

                    If dblMaximumSpurCount < 1000 Then dblMaximumSpurCount = dblMaximumSpurCount Else dblMaximumSpurCount = 1000
                    If 5 <= intNumberOfTeeth And intNumberOfTeeth <= dblMaximumSpurCount Then
                        If 5 <= dbldT And dbldT <= 4000 Then
                            If 4 <= dblFaceWidth / Inch * 25.4 And dblFaceWidth / Inch * 25.4 <= 1000 Then
                                Dim dblValueA As Double = 0.07 * Math.Sqrt(dbldT) + 0.45 * Math.Sqrt(dblFaceWidth / Inch * 25.4) + 3.0#
                                If LengthUnits = "mm" Then
                                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105), "um")
                                Else
                                    Return Formulas.RoundingAGMA2015(dblValueA * Math.Pow(Math.Sqrt(2.0#), intAGMA_Class - 105) * Inch / 25.4, "in") / 1000
                                End If
                            End If
                        End If
                    End If
                End If
                Return Nothing
            Else
                Return Nothing
            End If
        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2015-1-A01")>
    <Description("ffBT")>
    Public ReadOnly Property Helix_Form_Tolerance() As String
        Get
            If intAGMA_Class > 100 Then
                If LengthUnits = "in" Then
                    Return Format(dblHelixFormTolerance, strDecimals & "0in")
                Else
                    Return Format(dblHelixFormTolerance, "0.0um")
                End If
            Else
                Return "n/a"
            End If
        End Get

    End Property

#End Region 'ANSI/AGMA 2015-1-A01

    ''' <summary>
    ''' Integer view of the AGMA class enum, which the 2015 tolerance properties compare against 100
    ''' and 105. The setter casts the integer to Spur.AGMA, and CType to an enum accepts any integer
    ''' value.
    ''' </summary>
    <Browsable(False)>
    Public Property intAGMA_Class As Integer
        Get
            Return CInt(m_strAGMA_Class)
        End Get
        Set(value As Integer)
            m_strAGMA_Class = CType(value, Spur.AGMA)
        End Set
    End Property

    <Browsable(False)>
    Public Property intStep() As Int32
        Get
            Return m_intStep
        End Get
        Set(ByVal Value As Int32)
            m_intStep = Value
        End Set
    End Property


    ' used for Planetary generation 
    <Browsable(False)>
    Public Property intPlanets As Integer
        Get
            Return m_intPlanets
        End Get

        Set(value As Integer)
            ' CShort throws OverflowException for values outside the Int16 range.
            m_intPlanets = CShort(value)
        End Set

    End Property

    ' used for involute generation
    <Browsable(False)>
    Public Property intTrochoidPoint() As Int32
        Get
            Return m_intTrochoidPoint
        End Get
        Set(ByVal Value As Int32)
            m_intTrochoidPoint = Value
        End Set
    End Property



#Region "Diameters"


    '* internal / external gears obey these equations
    '****************************************************************************************************************************
    '* pitch diameter 
    '*   in internal gear the diameter can be negative which means in English that, if part A with a negative pitch diameter
    '*   and another - part B with a positive pitch diameter with the same number of teeth is brought into full mesh 
    '*   centers the parts will share the same center, while requiring no center distance. 
    '****************************************************************************************************************************
    <Browsable(False)>
    Public Property dblPitchDiameter() As Double
        ' diametral pitch defined by teeth and pitch diameter t As Single + / - d 
        Get
            ' Racks have no pitch circle, so they return 0. Otherwise the result is teeth divided
            ' by diametral pitch, scaled by Inch; for example, 24 teeth at 12 per inch give 2. The
            ' setter works backwards and stores dblNormalPitch as teeth / diameter × Inch /
            ' dblHelicalFactor rather than storing a diameter.
            If Me.External_Internal_Rack = ExternalInternalRack.Rack Then
                Return 0
            Else
                Return intNumberOfTeeth / dblDiametralPitch * Inch
            End If
        End Get
        Set(value As Double)
            ' pitch diameter defined by Diametral Pitch -- this seems to only work in English units
            dblNormalPitch = intNumberOfTeeth / value * Inch / dblHelicalFactor
        End Set
    End Property

    ' pitch diameter Millimeters 
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameterMM() As Double
        Get
            ' Metric units return the stored diameter directly; otherwise it is multiplied by
            ' 25.4, the inch-to-millimetre factor.
            If Units = ciUnits.Metric Then
                Return dblPitchDiameter
            Else
                Return dblPitchDiameter * 25.4
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameterMeters() As Double
        Get
            Return dblPitchDiameterMM / 1000
        End Get

    End Property

    <Browsable(False)>
    Public ReadOnly Property dblNormalPitchDiameter As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Then
                Return 0
            Else
                ' Uses the normal pitch where dblPitchDiameter uses the diametral pitch; racks
                ' return 0.
                Return intNumberOfTeeth / dblNormalPitch * Inch
            End If
        End Get
    End Property

    ' actually rolls 
    <Browsable(False)>
    Public ReadOnly Property dblBaseDiameter() As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Then
                Return 0
            Else
                ' Base diameter is the pitch diameter times the cosine of the transverse pressure
                ' angle, so a diameter of 2 at 20° gives about 1.879. Racks return 0.
                Return dblPitchDiameter * Math.Cos(dblPressureAngle * Radians)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblNormalBaseDiameter As Double
        Get
            ' There is no rack test here, but a rack's normal pitch diameter is already 0, so the
            ' product is also 0.
            Return System.Math.Cos(dblNormalPressureAngle * Radians) * dblNormalPitchDiameter
        End Get
    End Property

#End Region 'Diameters

    <Browsable(False)>
    Public Property blnUpdatingCenterDistance As Boolean
        Get
            Return m_blnUpdatingCenterDistance
        End Get
        Set(value As Boolean)
            m_blnUpdatingCenterDistance = value
        End Set
    End Property

    ''' <summary>
    ''' Per-instance extension values kept in a growable array. Reading an index past the end, or
    ''' any index while blnLockCenterDistanceActual is set, returns 0 without resizing. Writing past
    ''' the end grows the array with Array.Resize, which keeps existing entries and fills new slots
    ''' with 0.
    ''' </summary>
    Public Property dblCenterDistanceExtension(ByVal Instance As Int16) As Double
        Get
            If m_dblCenterDistanceExtension.Length > CInt(Instance) Then
                If blnLockCenterDistanceActual Then
                    Return 0
                Else
                    Return m_dblCenterDistanceExtension(Instance)
                End If
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Double)
            If Not m_dblCenterDistanceExtension.Length > CInt(Instance) Then
                Array.Resize(m_dblCenterDistanceExtension, CInt(Instance) + 1)
            End If
            m_dblCenterDistanceExtension(Instance) = Value
        End Set
    End Property

#Region "Pressure Angle"

    ' pressure angle
    <Browsable(False)>
    Public Property dblPressureAngle() As Double
        Get
            ' Converts the normal pressure angle to the transverse plane with tan αt = tan αn /
            ' cos β, in degrees. Example: αn 20° and a helix of 30° give tan 20° / cos 30° =
            ' 0.4203, so about 22.80°; with a helix of 0 the two angles are equal.
            Return Math.Atan(Math.Tan(dblNormalPressureAngle * Radians) / Math.Cos(dblHelicalAngle * Radians)) / Radians
        End Get
        Set(ByVal Value As Double)
            ' The inverse relation stores a normal angle, but dblNormalPressureAngle reads that
            ' field only for Custom_Coefficients, DIN_867 and standards without their own case.
            ' For fixed-angle standards, the value set here does not change what is read back.
            m_dblNormalPressureAngle = Math.Atan(Math.Tan(Value * Radians) * Math.Cos(dblHelicalAngle * Radians)) / Radians

        End Set

    End Property

    ' Some differences between Standard gear types 
    <Browsable(False)>
    Public ReadOnly Property dblDedendumAdder() As Double
        Get
            ' Only Custom_Coefficients uses a stored clearance, and the three fine-pitch standards
            ' add 0.002 scaled by Inch; every other standard adds nothing.
            Select Case Gear_Standard
                Case Standards.Custom_Coefficients
                    Return m_dblClearanceAdditional

                Case Standards.Free_Form
                    Return 0

                Case Standards.Stub_Involute_20deg
                    Return 0

                Case Standards.Coarse_Pitch_Involute_20deg
                    Return 0

                Case Standards.Coarse_Pitch_Involute_25deg
                    Return 0

                Case Standards.Fine_Pitch_Involute_14deg
                    Return 0.002 * Inch

                Case Standards.Fine_Pitch_Involute_20deg
                    Return 0.002 * Inch

                Case Standards.Fine_Pitch_Involute_25deg
                    Return 0.002 * Inch

                Case Standards.DIN_867
                    Return 0

                Case Standards.PGT1_Tooth_Form
                    Return 0

                Case Standards.PGT2_Tooth_Form
                    Return 0

                Case Standards.PGT3_Tooth_Form
                    Return 0

                Case Standards.PGT4_Tooth_Form
                    Return 0

                Case Standards.BS_436
                    Return 0

                Case Standards.British_Standard_Class_A1
                    Return 0

                Case Standards.British_Standard_Class_A2_B_and_C
                    Return 0

                Case Standards.JIS_B_1701_1973
                    Return 0

                Case Else
                    Return 0

            End Select

        End Get

    End Property

    <Browsable(False)>
    Public Property dblNormalPressureAngle() As Double
        Get
            ' Fixed-angle standards return their own angle regardless of the stored field.
            ' Custom_Coefficients, DIN_867 and any standard without a case, Free_Form included,
            ' return the stored value.
            Select Case Gear_Standard
                Case Standards.Custom_Coefficients
                    Return m_dblNormalPressureAngle

                Case Standards.Stub_Involute_20deg
                    Return 20

                Case Standards.Coarse_Pitch_Involute_20deg
                    Return 20

                Case Standards.Coarse_Pitch_Involute_25deg
                    Return 25

                Case Standards.Fine_Pitch_Involute_14deg
                    Return 14.5

                Case Standards.Fine_Pitch_Involute_20deg
                    Return 20

                Case Standards.Fine_Pitch_Involute_25deg
                    Return 25

                Case Standards.DIN_867
                    Return m_dblNormalPressureAngle

                Case Standards.PGT1_Tooth_Form
                    Return 20

                Case Standards.PGT2_Tooth_Form
                    Return 20

                Case Standards.PGT3_Tooth_Form
                    Return 20

                Case Standards.PGT4_Tooth_Form
                    Return 20

                Case Standards.BS_436
                    Return 20

                Case Standards.British_Standard_Class_A1
                    Return 20

                Case Standards.British_Standard_Class_A2_B_and_C
                    Return 20

                Case Standards.JIS_B_1701_1973
                    Return 20

                ' Company standards take the angle from the application options object rather than
                ' from this gear.
                Case Standards.Company_Standard_1
                    Return Default1.objOptions.objCS1.dblPressureAngle

                Case Standards.Company_Standard_2
                    Return Default1.objOptions.objCS2.dblPressureAngle

                Case Standards.Company_Standard_3
                    Return Default1.objOptions.objCS3.dblPressureAngle

                Case Else
                    Return m_dblNormalPressureAngle

            End Select
        End Get

        Set(ByVal value As Double)
            m_dblNormalPressureAngle = value
        End Set
    End Property

#End Region 'Pressure Angle


#Region "Tooth Thickness Minimum / Maximum"

    ''*******************************************************************************
    ''* original tooth thickness AtPitch Circle
    ''*******************************************************************************
    <Browsable(False)>
    Public Property dblToothThickness() As Double
        ' p/Tan(Press)/2 normal plane / cos(helical angel) = transverse plane
        Get
            ' Free_Form returns whatever thickness was set. The other branches compute the
            ' thickness from the coefficient, diametral pitch and addendum modification, so the
            ' setter's value is read only for Free_Form.
            If Gear_Standard = Standards.Free_Form Then ' assuming coefficients are numeric 
                Return m_dblToothThickness
            ElseIf Gear_Standard = Standards.DIN_867 Then 'ThicknessCoefficient
                ' For DIN_867 the allowance is an integer in micrometres. It is divided by 1000 to
                ' give millimetres, by cos β for the transverse plane and by 25.4 to give inches,
                ' then scaled by Inch. The allowance is added rather than subtracted, and backlash
                ' is not applied.
                Return dblToothThicknessCoef * Inch / dblDiametralPitch + Math.Tan(dblPressureAngle * Radians) * dblAddendumModification * 2.0# + intDINUpperToothThicknessAllowance / 1000 / Math.Cos(dblHelicalAngle * Radians) / 25.4 * Inch

            Else
                ' With the default coefficient π/2, the first term is half the circular pitch:
                ' 1.5708 / 12 = 0.1309 for 12 diametral pitch. An addendum modification x adds
                ' 2·x·tan α (0.728·x at 20°), and backlash is subtracted.
                Return dblToothThicknessCoef * Inch / dblDiametralPitch + (Math.Tan(dblPressureAngle * Radians) * dblAddendumModification * 2.0#) - dblBacklash
            End If

        End Get
        Set(ByVal Value As Double)
            m_dblToothThickness = Value
        End Set
    End Property

    ''*******************************************************************************
    'space width
    ''*******************************************************************************
    <Browsable(False)>
    Public ReadOnly Property dblSpaceWidth() As Double
        Get
            ' Space width is the circular pitch minus the nominal thickness. The maximum space
            ' below uses the minimum thickness, so it is the larger of the two whenever the
            ' minimum is below nominal.
            Return dblCirclePitch - dblToothThickness
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblSpaceWidthMaximum() As Double
        Get
            Return dblCirclePitch - dblToothThicknessMinimum
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessMinimumTransverse As Double
        Get
            ' Divides by dblHelicalFactor to move the normal minimum thickness into the transverse
            ' plane.
            Return dblToothThicknessMinimum / dblHelicalFactor

        End Get
    End Property

    <Browsable(False)>
    Public Property dblToothThicknessMinimum As Double
        Get
            ' DIN_867 and ISO_1328_1995 subtract a tolerance held in micrometres. Dividing by 1000
            ' gives millimetres for metric units, and a further division by 25.4 gives inches
            ' otherwise; a tolerance of 50 becomes 0.05 mm or about 0.00197 in.
            If Gear_Standard = Standards.DIN_867 Then
                If Units = ciUnits.Metric Then
                    Return dblToothThicknessNormal - intDINToothThicknessTolerance / 1000
                Else
                    Return dblToothThicknessNormal - intDINToothThicknessTolerance / 1000 / 25.4
                End If
            ElseIf Gear_Standard = Standards.ISO_1328_1995 Then
                If Units = ciUnits.Metric Then
                    Return dblToothThicknessNormal - dblToothThicknessTolerance / 1000
                Else
                    Return dblToothThicknessNormal - dblToothThicknessTolerance / 1000 / 25.4
                End If
            ElseIf Gear_Standard = Standards.Free_Form Or Me.AGMA_Class = Spur.AGMA.none Then
                ' For Free_Form or no AGMA class, a stored 0 is treated as unset and replaced once
                ' with the current nominal thickness. That value is then cached and returned on
                ' later reads.
                If m_dblStream(6) = 0 Then
                    m_dblStream(6) = Me.dblToothThickness
                ElseIf m_dblStream(6) > dblToothThickness Then
                End If
                Return m_dblStream(6)
            Else
                ' Older AGMA classes 3 through 13 subtract the thickness tolerance. The 2015
                ' classes and any others subtract the total profile tolerance, which is in
                ' millimetres for "mm" units and in inches otherwise.
                If (CInt(AGMA_Class) >= 3 And CInt(AGMA_Class) <= 13) Then
                    Return dblToothThicknessNormal - dblToothThicknessTolerance
                Else
                    Return dblToothThicknessNormal - dblProfileToleranceTotal
                End If
            End If
        End Get
        Set(ByVal Value As Double)
            If Gear_Standard = Standards.DIN_867 Then
                If Units = ciUnits.Metric Then
                    ' For DIN_867 the setter stores the difference from nominal as whole
                    ' micrometres, reversing the getter's conversion; CInt rounds to the nearest
                    ' integer, so 0.0504 mm becomes 50. Other standards store the value in slot 6,
                    ' which the getter reads only for Free_Form or no AGMA class.
                    intDINToothThicknessTolerance = CInt((dblToothThicknessNormal - Value) * 1000)
                Else
                    intDINToothThicknessTolerance = CInt((dblToothThicknessNormal - Value) * 1000 * 25.4)
                End If
            Else
                m_dblStream(6) = Value
            End If
        End Set
    End Property

#End Region 'Tooth Thickness Minimum / Maximum

#Region "ThicknessCoefficient" ''* Thickness

    <Browsable(False)>
    Public Property dblToothThicknessCoef() As Double
        Get
            ' Only Custom_Coefficients uses the stored coefficient. Values below 0.5, including an
            ' unset 0, are reset to 90 × Radians (π/2, about 1.5708) and written back. Every other
            ' standard uses π/2 directly.
            If Gear_Standard = Standards.Custom_Coefficients Then
                If m_dblStream(3) < 0.5 Then
                    m_dblStream(3) = 90 * Radians
                End If
                Return m_dblStream(3)
            Else
                Return 90 * Radians
            End If

        End Get
        Set(ByVal Value As Double)
            ' Stores the coefficient whatever the standard, but it is read only under
            ' Custom_Coefficients.
            m_dblStream(3) = Value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessHobbed() As Double
        Get
            ' Adds the protuberance on both flanks, projected along the pressure angle: 0.001 at
            ' 20° adds 2 × 0.001 / 0.9397 = 0.00213.
            Return dblToothThickness + dblHobProtuberance * 2 / Math.Cos(dblPressureAngle * Radians)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessAtMajorDiameter As Double
        Get
            ' Racks report a pitch diameter of 0 and internal gears a negative one, so both return
            ' 0 here. This also avoids dividing by zero in the twist step.
            If dblPitchDiameter < 0.0001 Then
                Return 0
            End If
            ' Takes roll angles from Formulas.dblRollAngle at the major and pitch radii, with the
            ' pressure angle taken off the pitch one. The subtraction below is in degrees, since
            ' THETA is later scaled by Radians.
            Dim rollAnglePlus As Double = Formulas.dblRollAngle(dblMajorDiameter / 2,
                                                                    dblBaseDiameter)
            Dim rollAngleMinus As Double = Formulas.dblRollAngle(dblPitchDiameter / 2,
                                                                    dblBaseDiameter) -
                                               dblPressureAngle
            ' Expresses half the tooth thickness as degrees of arc on the pitch circle: a
            ' thickness of 0.1309 on a pitch diameter of 2 gives 0.0655 / 6.283 × 360 ≈ 3.75°.
            Dim twist As Double = dblToothThickness / 2 / (dblPitchDiameter * System.Math.PI) * 360
            Dim THETA As Double = rollAnglePlus - rollAngleMinus - twist

            ' Length of the tangent from the base circle to the major circle. A major diameter
            ' below the base diameter makes Math.Sqrt return NaN, which then propagates to the
            ' result.
            Dim A As Double = System.Math.Sqrt((dblMajorDiameter / 2) ^ 2 - (dblBaseDiameter / 2) ^ 2)

            Dim B As Double = System.Math.Sin(THETA * Radians) * (dblBaseDiameter / 2) -
                              A * System.Math.Cos(THETA * Radians)

            Dim C As Double = ((dblMajorDiameter) / 2) -
                              (System.Math.Cos(THETA * Radians) * (dblBaseDiameter / 2) + A * System.Math.Sin(THETA * Radians))

            ' Math.Atan keeps its result between −π/2 and π/2, so phiA lies between −π and π. A B
            ' of 0 with a nonzero C gives ±Infinity, whose arctangent is ±π/2.
            Dim phiA As Double = System.Math.Atan(C / B) * 2
            ' Dividing by π and multiplying by π cancel, so the thickness is −phiA times the major
            ' diameter, which is positive when phiA is negative.
            Dim dblThickness As Double = -phiA / System.Math.PI * dblMajorDiameter * System.Math.PI
            Return dblThickness
        End Get
    End Property

#End Region 'ThicknessCoefficient


End Class 'Spur
