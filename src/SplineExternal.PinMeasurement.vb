' Works out, for an external spline, the measuring-pin diameter and the measurement over pins for
' the part and for its go and not-go composite and sector gages. It also gives the gage
' space-width band, the gage pin size and the gage minor-diameter tolerance. dblPinDiameter picks
' a pin from a formula or a lookup table according to Standard. The hidden Double properties pass
' that pin, or dblPinDiameterGoNoGo, with a tooth thickness into Tolerance's over-pin routines,
' and the String properties format the results for a property grid, returning "n/a" for some gage
' values when Spline_Gages_EXT says no gages are being created. Nothing is cached: every read
' recomputes from the class's current fields and from the shared DefaultGTX and Default1 objects.
Imports GearTrax.Atf.Gdi
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Partial Class SplineExternal
    Inherits SplineInherit

#Region "SplineExternal Properties"

#Region "Specifications"

#Region " Fits "

    ''' <summary>
    ''' Hidden from the property grid; the value feeds the over-pins properties below. A stored
    ''' manual diameter is returned as is, otherwise one is chosen by Standard. The ANSI diametral
    ''' case multiplies inches by Inch and the metric cases multiply millimetres by Inch / 25.4, so
    ''' every automatic result comes out in the same scaled units. When no branch supplies a value
    ''' the getter ends at the final Return 0, so callers can receive a zero pin.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPinDiameter As Double
        Get
            ' Automatic selection runs when blnUseAutoPin is set or when no manual diameter has
            ' been stored, so a manual value of 0 is treated the same as asking for an automatic
            ' pin. Or evaluates both operands, which does no harm here because both are plain
            ' reads.
            If blnUseAutoPin Or m_dblPinDiameter = 0 Then
                If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                    ' Pin size is inversely proportional to diametral pitch: for P = 16, 1.92 / 16
                    ' = 0.12 inch, and for P = 8 it doubles to 0.24 inch, before scaling by Inch.
                    Return 1.92 / dblDiametralPitch * Inch
                ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    ' Select Case takes the first matching row, so each band covers everything up
                    ' to its limit: 30 degrees uses the first formula, 37.5 the second and 45 the
                    ' third. The extra 0.01 on each limit lets an angle a hair above its nominal
                    ' value, from floating-point rounding, still land in its own row. An angle
                    ' above 45.01 matches no row and falls through to the final Return 0.
                    Select Case dblPressureAngle
                        Case Is <= 30.01
                            ' Example of the conversion: a formula result of 2 becomes 2 / 25.4,
                            ' about 0.0787 times Inch.
                            Return Formulas.GetDRE_30DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 37.51
                            Return Formulas.GetDRE_375DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 45.01
                            Return Formulas.GetDRE_45DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                    End Select
                ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                    ' ISO 4156 uses exactly the same three formulas and angle bands as the ANSI
                    ' module case above, so the two sets of limits give identical pins and have to
                    ' be edited together to stay that way.
                    Select Case dblPressureAngle
                        Case Is <= 30.01
                            Return Formulas.GetDRE_30DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 37.51
                            Return Formulas.GetDRE_375DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 45.01
                            Return Formulas.GetDRE_45DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                    End Select
                ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Or Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                    ' DIN 5480 and DIN 5482 share one table. Rows are picked by module band with
                    ' the first match winning, so module 0.55 falls in the <= 0.6 row. Inside a
                    ' row the pin is usually keyed by tooth count, with some exact reference
                    ' diameters overriding that, while the 1.5 and 1.75 module rows key on
                    ' reference diameter instead. Any module above 10 returns 0.
                    Select Case dblModule
                        ' These table values are in millimetres and take the same Inch / 25.4
                        ' scaling as the formula branches.
                        Case Is <= 0.5
                            ' This first band also catches any module at or below zero. Example:
                            ' module 0.5 with 12 teeth gives 1.25 mm, and with 20 teeth gives 1
                            ' mm.
                            If intNumberOfTeeth < 17 Then Return 1.25 * Inch / 25.4
                            Return 1 * Inch / 25.4
                        Case Is <= 0.6
                            Select Case intNumberOfTeeth
                                Case 8
                                    Return 1.75 * Inch / 25.4
                                Case 10, 13, 18
                                    Return 1.5 * Inch / 25.4
                                Case Else
                                    Return 1.25 * Inch / 25.4
                            End Select
                        Case Is <= 0.75
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 2.75 * Inch / 25.4
                                Case 8, 9, 14
                                    Return 1.75 * Inch / 25.4
                                Case 10
                                    Return 2 * Inch / 25.4
                                Case Else
                                    Return 1.5 * Inch / 25.4
                            End Select
                        Case Is <= 0.8
                            Select Case intNumberOfTeeth
                                Case 6, 7, 8
                                    Return 2.25 * Inch / 25.4
                                Case 10, 11, 12, 16, 17, 18, 23
                                    Return 1.75 * Inch / 25.4
                                Case 13
                                    Return 2 * Inch / 25.4
                                Case Else
                                    Return 1.5 * Inch / 25.4
                            End Select
                        Case Is <= 1
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 4 * Inch / 25.4
                                Case 7
                                    Return 3.25 * Inch / 25.4
                                Case 8
                                    Return 3 * Inch / 25.4
                                ' Because 6, 7 and 8 are caught above, this row serves 9 and 10
                                ' teeth and also any count below 6.
                                Case Is <= 10
                                    Return 2.75 * Inch / 25.4
                                Case Is <= 14
                                    Return 2.5 * Inch / 25.4
                                ' A tooth count of 23 misses this row and the exact 24 row, so it
                                ' takes the Case Else value of 2 mm.
                                Case Is <= 22
                                    Return 2.25 * Inch / 25.4
                                Case 24
                                    ' Comparing a Double with = matches only when the reference
                                    ' diameter is exactly that whole number: 24 teeth with a
                                    ' reference diameter of 25 gives 2 mm, and any other diameter
                                    ' gives 2.25 mm. The same exact-match pattern is used in every
                                    ' override below.
                                    If dblDINReferenceDiameter = 25 Then Return 2 * Inch / 25.4
                                    Return 2.25 * Inch / 25.4
                                Case Else
                                    Return 2 * Inch / 25.4
                            End Select
                        Case Is <= 1.25
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 4.5 * Inch / 25.4
                                Case 7
                                    Return 3.5 * Inch / 25.4
                                Case 8, 11
                                    Return 3 * Inch / 25.4
                                Case 9, 12, 15, 19
                                    Return 2.75 * Inch / 25.4
                                Case 14
                                    If dblDINReferenceDiameter = 19 Then Return 2.5 * Inch / 25.4
                                    Return 3 * Inch / 25.4
                                Case 18
                                    If dblDINReferenceDiameter = 24 Then Return 2.5 * Inch / 25.4
                                    Return 2.75 * Inch / 25.4
                                Case 22
                                    If dblDINReferenceDiameter = 29 Then Return 2.5 * Inch / 25.4
                                    Return 2.75 * Inch / 25.4
                                Case Else
                                    Return 2.5 * Inch / 25.4
                            End Select
                        Case Is <= 1.5
                            ' For module 1.5 the row is keyed by reference-diameter bands, first
                            ' match wins, and the tooth count is not consulted. Example: reference
                            ' diameter 17.5 fails <= 17, matches <= 18 and gives 4 mm.
                            Select Case dblDINReferenceDiameter
                                Case Is <= 12
                                    Return 5.5 * Inch / 25.4
                                Case Is <= 13
                                    Return 4 * Inch / 25.4
                                Case Is <= 14
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 15
                                    Return 4.5 * Inch / 25.4
                                Case Is <= 16
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 17
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 18
                                    Return 4 * Inch / 25.4
                                Case Is <= 19
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 20
                                    Return 3 * Inch / 25.4
                                Case Is <= 21
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 22
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 23
                                    Return 3 * Inch / 25.4
                                Case Is <= 24
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 25
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 26
                                    Return 3 * Inch / 25.4
                                Case Is <= 27
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 28
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 29
                                    Return 3 * Inch / 25.4
                                Case Is <= 30
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 32
                                    Return 3 * Inch / 25.4
                                Case Is <= 33
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 35
                                    Return 3 * Inch / 25.4
                                Case Is <= 36
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 38
                                    Return 3 * Inch / 25.4
                                Case Is <= 39
                                    Return 3.25 * Inch / 25.4
                                Case Else
                                    Return 3 * Inch / 25.4
                            End Select
                        Case Is <= 1.75
                            ' Module 1.75 is also keyed by reference diameter, with a single
                            ' tooth-count exception in the <= 120 band. Example: reference
                            ' diameter 45 fails <= 42, matches <= 55 and gives 3.5 mm.
                            Select Case dblDINReferenceDiameter
                                Case Is <= 13
                                    Return 4.5 * Inch / 25.4
                                Case Is <= 14
                                    Return 6 * Inch / 25.4
                                Case Is <= 15
                                    Return 4.5 * Inch / 25.4
                                Case Is <= 16
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 17
                                    Return 4.5 * Inch / 25.4
                                Case Is <= 18
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 19
                                    Return 4.5 * Inch / 25.4
                                Case Is <= 20
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 21
                                    Return 4.5 * Inch / 25.4
                                Case Is <= 22
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 23
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 24
                                    Return 4 * Inch / 25.4
                                Case Is <= 25
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 26
                                    Return 4 * Inch / 25.4
                                Case Is <= 27
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 28
                                    Return 4 * Inch / 25.4
                                Case Is <= 29
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 30
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 31
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 32
                                    Return 4.5 * Inch / 25.4
                                Case Is <= 33
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 34
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 35
                                    Return 4 * Inch / 25.4
                                Case Is <= 40
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 42
                                    Return 3.75 * Inch / 25.4
                                Case Is <= 55
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 65
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 70
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 72
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 82
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 95
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 98
                                    Return 3.5 * Inch / 25.4
                                Case Is <= 100
                                    Return 3.25 * Inch / 25.4
                                Case Is <= 120
                                    ' Inside the band above 100 up to 120, only a 67-tooth spline
                                    ' takes the smaller 3.25 mm pin.
                                    If intNumberOfTeeth = 67 Then Return 3.25 * Inch / 25.4
                                    Return 3.5 * Inch / 25.4
                                Case Else
                                    Return 3.5 * Inch / 25.4
                            End Select
                        Case Is <= 2
                            Select Case intNumberOfTeeth
                                Case 6
                                    ' Example: module 2, 6 teeth and reference diameter 15 gives
                                    ' 5.5 mm, about 0.2165 times Inch, while the same tooth count
                                    ' with any other diameter gives 8 mm.
                                    If dblDINReferenceDiameter = 15 Then Return 5.5 * Inch / 25.4
                                    Return 8 * Inch / 25.4
                                Case 7
                                    If dblDINReferenceDiameter = 17 Then Return 5 * Inch / 25.4
                                    Return 6 * Inch / 25.4
                                Case 8
                                    Return 6 * Inch / 25.4
                                Case 9
                                    Return 5.5 * Inch / 25.4
                                Case 11
                                    Return 4.5 * Inch / 25.4
                                Case 12, 13
                                    Return 5 * Inch / 25.4
                                Case 14
                                    If dblDINReferenceDiameter = 30 Then Return 4 * Inch / 25.4
                                    Return 4.5 * Inch / 25.4
                                Case Else
                                    Return 4 * Inch / 25.4
                            End Select
                        Case Is <= 2.5
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 9 * Inch / 25.4
                                Case 7, 8
                                    Return 7 * Inch / 25.4
                                Case 10
                                    If dblDINReferenceDiameter = 28 Then Return 5 * Inch / 25.4
                                    Return 6.5 * Inch / 25.4
                                Case 11, 12
                                    Return 6 * Inch / 25.4
                                Case 13
                                    Return 5.5 * Inch / 25.4
                                Case 14
                                    If dblDINReferenceDiameter = 38 Then Return 5 * Inch / 25.4
                                    Return 6 * Inch / 25.4
                                Case 18
                                    If dblDINReferenceDiameter = 48 Then Return 5 * Inch / 25.4
                                    Return 5.5 * Inch / 25.4
                                Case 22
                                    If dblDINReferenceDiameter = 58 Then Return 5 * Inch / 25.4
                                    Return 5.5 * Inch / 25.4
                                Case Else
                                    Return 5 * Inch / 25.4
                            End Select
                        Case Is <= 3
                            Select Case intNumberOfTeeth
                                Case 6, 7, 9, 10, 13
                                    Return 7 * Inch / 25.4
                                Case 8
                                    If dblDINReferenceDiameter = 28 Then Return 7 * Inch / 25.4
                                    Return 8 * Inch / 25.4
                                Case 11
                                    If dblDINReferenceDiameter = 37 Then Return 6 * Inch / 25.4
                                    Return 7 * Inch / 25.4
                                Case 12
                                    If dblDINReferenceDiameter = 40 Then Return 6 * Inch / 25.4
                                    Return 7 * Inch / 25.4
                                Case 14
                                    If dblDINReferenceDiameter = 45 Then Return 6 * Inch / 25.4
                                    ' Two separate exact diameters, 45 and 47, select the 6 mm pin
                                    ' for 14 teeth; every other diameter gives 7 mm.
                                    If dblDINReferenceDiameter = 47 Then Return 6 * Inch / 25.4
                                    Return 7 * Inch / 25.4
                                Case 18
                                    If dblDINReferenceDiameter = 58 Then Return 6 * Inch / 25.4
                                    Return 7 * Inch / 25.4
                                Case Else
                                    Return 6 * Inch / 25.4
                            End Select
                        Case Is <= 4
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 15 * Inch / 25.4
                                Case 7
                                    Return 11 * Inch / 25.4
                                Case 8
                                    ' Eight teeth at module 4 has two overrides checked in order:
                                    ' diameter 37 gives 9 mm, 38 gives 10 mm and anything else 12
                                    ' mm.
                                    If dblDINReferenceDiameter = 37 Then Return 9 * Inch / 25.4
                                    If dblDINReferenceDiameter = 38 Then Return 10 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 9, 12
                                    Return 6 * Inch / 25.4
                                Case 10
                                    If dblDINReferenceDiameter = 45 Then Return 8 * Inch / 25.4
                                    Return 10 * Inch / 25.4
                                Case 11
                                    If dblDINReferenceDiameter = 50 Then Return 9 * Inch / 25.4
                                    Return 10 * Inch / 25.4
                                Case 13
                                    If dblDINReferenceDiameter = 58 Then Return 8 * Inch / 25.4
                                    Return 10 * Inch / 25.4
                                Case 15
                                    If dblDINReferenceDiameter = 65 Then Return 8 * Inch / 25.4
                                    Return 9 * Inch / 25.4
                                Case 16
                                    If dblDINReferenceDiameter = 72 Then Return 9 * Inch / 25.4
                                    Return 8 * Inch / 25.4
                                Case 18
                                    If dblDINReferenceDiameter = 78 Then Return 8 * Inch / 25.4
                                    Return 9 * Inch / 25.4
                                Case 20
                                    If dblDINReferenceDiameter = 85 Then Return 8 * Inch / 25.4
                                    Return 9 * Inch / 25.4
                                Case Else
                                    Return 8 * Inch / 25.4
                            End Select
                        Case Is <= 5
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 18 * Inch / 25.4
                                Case 7
                                    If dblDINReferenceDiameter = 42 Then Return 12 * Inch / 25.4
                                    Return 16 * Inch / 25.4
                                Case 8
                                    If dblDINReferenceDiameter = 50 Then Return 14 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 9
                                    If dblDINReferenceDiameter = 52 Then Return 11 * Inch / 25.4
                                    Return 14 * Inch / 25.4
                                Case 10
                                    If dblDINReferenceDiameter = 58 Then Return 12 * Inch / 25.4
                                    Return 14 * Inch / 25.4
                                Case 11
                                    If dblDINReferenceDiameter = 62 Then Return 11 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 12
                                    If dblDINReferenceDiameter = 68 Then Return 11 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 13
                                    If dblDINReferenceDiameter = 72 Then Return 10 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 14
                                    If dblDINReferenceDiameter = 75 Then Return 10 * Inch / 25.4
                                    If dblDINReferenceDiameter = 78 Then Return 11 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 15
                                    If dblDINReferenceDiameter = 82 Then Return 10 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 16
                                    If dblDINReferenceDiameter = 90 Then Return 11 * Inch / 25.4
                                    Return 10 * Inch / 25.4
                                Case 18
                                    If dblDINReferenceDiameter = 100 Then Return 11 * Inch / 25.4
                                    Return 10 * Inch / 25.4
                                Case 20
                                    If dblDINReferenceDiameter = 105 Then Return 10 * Inch / 25.4
                                    Return 11 * Inch / 25.4
                                Case Else
                                    Return 10 * Inch / 25.4
                            End Select
                        Case Is <= 6
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 22 * Inch / 25.4
                                Case 7
                                    If dblDINReferenceDiameter = 50 Then Return 14 * Inch / 25.4
                                    Return 16 * Inch / 25.4
                                Case 8
                                    If dblDINReferenceDiameter = 55 Then Return 12 * Inch / 25.4
                                    If dblDINReferenceDiameter = 58 Then Return 16 * Inch / 25.4
                                    Return 18 * Inch / 25.4
                                Case 9
                                    If dblDINReferenceDiameter = 62 Then Return 14 * Inch / 25.4
                                    Return 16 * Inch / 25.4
                                Case 10
                                    If dblDINReferenceDiameter = 72 Then Return 16 * Inch / 25.4
                                    Return 14 * Inch / 25.4
                                Case 11
                                    If dblDINReferenceDiameter = 75 Then Return 14 * Inch / 25.4
                                    Return 15 * Inch / 25.4
                                Case 12
                                    If dblDINReferenceDiameter = 82 Then Return 14 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 13
                                    If dblDINReferenceDiameter = 85 Then Return 12 * Inch / 25.4
                                    Return 14 * Inch / 25.4
                                Case 14
                                    If dblDINReferenceDiameter = 95 Then Return 14 * Inch / 25.4
                                    Return 12 * Inch / 25.4
                                Case 18
                                    Return 14 * Inch / 25.4
                                ' This row comes after the specific counts, so only tooth counts
                                ' above 48 get 11 mm. Counts such as 15 to 17 and 19 to 48 fall to
                                ' Case Else at 12 mm.
                                Case Is > 48
                                    Return 11 * Inch / 25.4
                                Case Else
                                    Return 12 * Inch / 25.4
                            End Select
                        Case Is <= 8
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 22 * Inch / 25.4
                                Case 7
                                    If dblDINReferenceDiameter = 65 Then Return 16 * Inch / 25.4
                                    Return 22 * Inch / 25.4
                                Case 8
                                    If dblDINReferenceDiameter = 75 Then Return 18 * Inch / 25.4
                                    Return 22 * Inch / 25.4
                                Case 9, 13
                                    Return 20 * Inch / 25.4
                                Case 10
                                    If dblDINReferenceDiameter = 90 Then Return 16 * Inch / 25.4
                                    Return 20 * Inch / 25.4
                                Case 11, 17, 18
                                    Return 18 * Inch / 25.4
                                Case 12
                                    If dblDINReferenceDiameter = 105 Then Return 16 * Inch / 25.4
                                    Return 18 * Inch / 25.4
                                Case Else
                                    Return 16 * Inch / 25.4
                            End Select
                        Case Is <= 10
                            Select Case intNumberOfTeeth
                                Case 6
                                    Return 35 * Inch / 25.4
                                Case 7
                                    If dblDINReferenceDiameter = 85 Then Return 25 * Inch / 25.4
                                    Return 30 * Inch / 25.4
                                Case 8
                                    If dblDINReferenceDiameter = 95 Then Return 25 * Inch / 25.4
                                    Return 28 * Inch / 25.4
                                Case 9
                                    If dblDINReferenceDiameter = 105 Then Return 25 * Inch / 25.4
                                    Return 28 * Inch / 25.4
                                Case 10, 11, 13
                                    Return 25 * Inch / 25.4
                                Case 12
                                    If dblDINReferenceDiameter = 130 Then Return 22 * Inch / 25.4
                                    Return 25 * Inch / 25.4
                                Case 14
                                    If dblDINReferenceDiameter = 150 Then Return 22 * Inch / 25.4
                                    Return 25 * Inch / 25.4
                                Case 15, 16, 17, 22
                                    Return 22 * Inch / 25.4
                                Case 18
                                    If dblDINReferenceDiameter = 190 Then Return 20 * Inch / 25.4
                                    Return 22 * Inch / 25.4
                                Case 20
                                    If dblDINReferenceDiameter = 210 Then Return 20 * Inch / 25.4
                                    Return 22 * Inch / 25.4
                                Case Else
                                    Return 20 * Inch / 25.4
                            End Select
                        Case Else
                            ' A module above 10 has no table row, so 0 is returned here directly
                            ' rather than at the final Return.
                            Return 0
                    End Select
                ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                    ' JIS B 1603 uses the same angle bands as the metric cases but its own JIS
                    ' formulas. An angle above 45.01 again falls through to Return 0.
                    Select Case dblPressureAngle
                        Case Is <= 30.01
                            Return Formulas.GetDRE_30DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 37.51
                            Return Formulas.GetDRE_375DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 45.01
                            Return Formulas.GetDRE_45DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                    End Select
                End If
            Else
                ' A stored manual pin is returned without the Inch or Inch / 25.4 scaling the
                ' automatic branches apply, in whatever units it was stored in.
                Return m_dblPinDiameter
            End If
            ' Reached when automatic selection is on but Standard matches none of the listed
            ' standards, or when a pressure-angle Select Case matched no row.
            Return 0
        End Get
    End Property

#End Region

#End Region

#Region "Inspection"

    ''' <summary>
    ''' Measurement over pins for the minimum actual tooth thickness. The ActMin, EffMax and ActMax
    ''' properties differ only in the thickness they pass, and all three use the teeth-span routine
    ''' with intNumberOfTeethMOWOver as the last argument.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsActMin As Double
        Get
            ' dblPressureAngle is passed in both angle positions, and the part's own pin
            ' dblPinDiameter is used. CShort narrows the span count to Short and throws
            ' OverflowException if the value does not fit.
            Return Tolerance.GetOverPinMeasurementByTeethSpan(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblMinActualToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0, CShort(intNumberOfTeethMOWOver))
        End Get
    End Property

    ''' <summary>
    ''' Same call as ActMin with the maximum effective tooth thickness in place of the minimum
    ''' actual one.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsEffMax As Double
        Get
            Return Tolerance.GetOverPinMeasurementByTeethSpan(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblMaxEffectiveToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0, CShort(intNumberOfTeethMOWOver))
        End Get
    End Property

    ''' <summary>
    ''' Same call with the maximum actual tooth thickness, so ActMin and ActMax bracket the
    ''' actual-thickness range using the same pin and the same tooth span.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsActMax As Double
        Get
            Return Tolerance.GetOverPinMeasurementByTeethSpan(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblMaxActualToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0, CShort(intNumberOfTeethMOWOver))
        End Get
    End Property

    ''' <summary>
    ''' Ring gage values use Tolerance.GetOverPinMeasurement without a tooth span and take the gage
    ''' pin dblPinDiameterGoNoGo rather than the part's pin.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsGoCompositeRing As Double
        Get
            ' The ring's tooth fills the part's space, so the value passed is circular pitch minus
            ' the part's tooth thickness. Example: circle pitch 0.19635 and maximum effective
            ' thickness 0.0982 pass 0.09815. True in the tenth position is what separates the ring
            ' calls from the plug calls, which pass False there.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblCirclePitch - dblMaxEffectiveToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
        End Get
    End Property

    ''' <summary>
    ''' Shown in the property grid under "h Inspection"; all the over-pins strings share order 461,
    ''' one place after Pin_Diameter_GoNoGo at 460.
    ''' </summary>
    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(461)>
    <Description("Defines the Go Composite Ring Measurement Over Pins.")>
    Public ReadOnly Property Measurement_Over_Pins_Go_Composite_Ring As String
        Get
            ' Extends strDecimals with two more 0 placeholders and appends LengthUnits, so this
            ' value shows two more digits than strDecimals alone. Unlike the plug and sector
            ' strings, the composite-ring strings have no "n/a" guard and always show a number.
            Return Format(dblMeasurementOverPinsGoCompositeRing, strDecimals & "00" & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' Not-go counterpart of the go ring. It passes circular pitch minus the minimum effective
    ''' thickness, which is larger than the go ring's value whenever the minimum thickness is below
    ''' the maximum.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsNotGoCompositeRing As Double
        Get
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblCirclePitch - dblMinEffectiveToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
        End Get
    End Property

    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(461)>
    <Description("Defines the NotGo Composite Ring Measurement Over Pins.")>
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Composite_Ring As String
        Get
            ' Formatted the same way as the go ring string, again without a gage-mode check.
            Return Format(dblMeasurementOverPinsNotGoCompositeRing, strDecimals & "00" & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' Plug and sector strings show "n/a" while Spline_Gages_EXT is NotCreatingGoNoGo and otherwise
    ''' format the matching Double.
    ''' </summary>
    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(461)>
    <Description("Defines the Go Composite Plug Measurement Over Pins.")>
    Public ReadOnly Property Measurement_Over_Pins_Go_Composite_Plug As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                ' Only reached when a gage kind is selected, using the same two extra digit places
                ' and LengthUnits suffix as the other over-pins strings.
                Return Format(dblMeasurementOverPinsGoCompositePlug, strDecimals & "00" & LengthUnits)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsGoCompositePlug As Double
        Get
            ' A plug value passes dblGageToothThickness directly, not subtracted from circular
            ' pitch, with False in the tenth position.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property

    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(461)>
    <Description("Defines the NotGo Composite Ring Measurement Over Pins.")>
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Composite_Plug As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                ' Formats dblMeasurementOverPinsNotGoCompositePlug only when a gage kind is
                ' selected.
                Return Format(dblMeasurementOverPinsNotGoCompositePlug, strDecimals & "00" & LengthUnits)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsNotGoCompositePlug As Double
        Get
            ' Built from exactly the same arguments as dblMeasurementOverPinsGoCompositePlug, so
            ' the two readings are equal for any given state; any difference between them has to
            ' come through dblGageToothThickness or dblPinDiameterGoNoGo.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property

    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(461)>
    <Description("Defines the Go Sector Ring Measurement Over Pins.")>
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Sector_Plug As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                Return Format(dblMeasurementOverPinsNotGoSectorPlug, strDecimals & "00" & LengthUnits)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsNotGoSectorPlug As Double
        Get
            ' Same arguments as the composite plug values; nothing in this call distinguishes a
            ' sector plug from a composite plug.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsNotGoSectorRing As Double
        Get
            ' The sector ring passes dblGageToothThickness directly, unlike the composite rings
            ' which pass circular pitch minus a thickness, but it keeps the ring flag True.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThickness, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
        End Get
    End Property

    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(461)>
    <Description("Defines the Go Sector Ring Measurement Over Pins.")>
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Sector_Ring As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                Return Format(dblMeasurementOverPinsNotGoSectorRing, strDecimals & "00" & LengthUnits)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Measurement_Over_Pins_Gage_Ring_Min As String
        Get
            ' The gage mode is checked before the Double is read, so in NotCreatingGoNoGo this
            ' string never evaluates dblMeasurementOverPinsGageRingmin.
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                Return Format(dblMeasurementOverPinsGageRingmin, strDecimals & "00" & LengthUnits)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Measurement_Over_Pins_Gage_Ring_Max As String
        Get
            ' Same guard as the min string, then formats the value built from the upper space
            ' width.
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                Return Format(dblMeasurementOverPinsGageRingmax, strDecimals & "00" & LengthUnits)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsGageRingmin As Double
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return CDbl("n/a")
            Else
                ' Passes circular pitch minus the lower gage space width: a smaller space leaves a
                ' larger tooth value, so the min reading uses the thicker tooth argument of the
                ' two.
                Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblCirclePitch - dblGageSpaceWidthmin, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsGageRingmax As Double
        Get
            ' Same as the min value but with the upper space width from dblGageSpaceWidthmax.
            ' There is no gage-mode check here, so in NotCreatingGoNoGo it uses dblGageSpaceWidth
            ' itself.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblCirclePitch - dblGageSpaceWidthmax, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblGageSpaceWidthmin As Double
        Get
            ' Lower edge of the gage space-width band. The go composite ring is centred at
            ' dblGageSpaceWidth minus dblGageSpaceWidthZ with half of H1 on each side, and the
            ' not-go composite and sector rings are centred on dblGageSpaceWidth. Example: width
            ' 0.1000, Z 0.0010 and H1 0.0004 give 0.0988 for the go ring and 0.0998 for the not-go
            ' rings.
            Select Case Spline_Gages_EXT
                Case CADCreatingGoNoGo.NotCreatingGoNoGo
                    Return dblGageSpaceWidth
                Case CADCreatingGoNoGo.Go_Composite_Ring_Gage
                    Return dblGageSpaceWidth - dblGageSpaceWidthZ - dblGageSpaceWidthH1 / 2
                Case CADCreatingGoNoGo.NotGo_Composite_Ring_Gage
                    Return dblGageSpaceWidth - dblGageSpaceWidthH1 / 2
                Case CADCreatingGoNoGo.NotGo_Sector_Ring_Gage
                    Return dblGageSpaceWidth - dblGageSpaceWidthH1 / 2
                Case Else
                    ' Any other gage kind gives 0, so the ring measurements built on this band
                    ' then pass the full circular pitch as the tooth value.
                    Return 0
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblGageSpaceWidthmax As Double
        Get
            ' Upper edge, mirroring dblGageSpaceWidthmin with plus H1 / 2: with width 0.1000, Z
            ' 0.0010 and H1 0.0004, the go ring gives 0.0992 and the not-go rings 0.1002. For the
            ' three gage kinds the band is therefore exactly H1 wide, and with no gages the min
            ' and max are both dblGageSpaceWidth.
            Select Case Spline_Gages_EXT
                Case CADCreatingGoNoGo.NotCreatingGoNoGo
                    Return dblGageSpaceWidth
                Case CADCreatingGoNoGo.Go_Composite_Ring_Gage
                    Return dblGageSpaceWidth - dblGageSpaceWidthZ + dblGageSpaceWidthH1 / 2
                Case CADCreatingGoNoGo.NotGo_Composite_Ring_Gage
                    Return dblGageSpaceWidth + dblGageSpaceWidthH1 / 2
                Case CADCreatingGoNoGo.NotGo_Sector_Ring_Gage
                    Return dblGageSpaceWidth + dblGageSpaceWidthH1 / 2
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Pin used for every gage over-pins value; it depends only on Standard and never on the part's
    ''' own pin setting.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPinDiameterGoNoGo As Double
        Get
            ' The gage pin is a smaller multiple of diametral pitch than the part's pin. For P =
            ' 16, 1.728 / 16 = 0.108 inch, then scaled by Inch.
            If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Return 1.728 / dblDiametralPitch * Inch
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The ANSI module case takes dblPinDiameter from DefaultGTX.objSplineINT, so it
                ' follows that separate object's automatic or manual pin setting at the moment of
                ' reading.
                Return DefaultGTX.objSplineINT.dblPinDiameter
            Else
                ' Every other standard, including ISO, DIN and JIS, gives 0, and the gage
                ' over-pins values are then computed with a zero pin.
                Return 0
            End If
        End Get
    End Property

    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(460)>
    <Description("Defines the GoNoGo Pin Diameter for measurement over pins.")>
    Public ReadOnly Property Pin_Diameter_GoNoGo As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                ' Uses a fixed five-decimal format, independent of strDecimals, followed by
                ' LengthUnits.
                Return Format(dblPinDiameterGoNoGo, "0.00000" & LengthUnits)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Gage_Minor_Diameter_Tolerance As String
        Get
            Dim strResult As String
            ' No gages gives "n/a". The go composite ring uses the K7 deviation with the grade 7
            ' tolerance, and every other gage kind, plugs and sectors included, uses the J8S
            ' deviation with the grade 8 tolerance.
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                strResult = "n/a"
            ElseIf Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                ' dblMinorDiameter is converted to millimetres for the ISO formulas, and the
                ' result is divided by 1000 as thousandths of a millimetre and then scaled back by
                ' Inch / 25.4. Example: a deviation of 6 becomes 0.006 mm. CSng rounds the result
                ' to single precision.
                Dim sngDeviation As Single = CSng(Formulas.ISO_K7_FundamentalDeviation(dblMinorDiameter * 25.4 / Inch) / 1000 * Inch / 25.4)
                ' The lower figure is the standard tolerance less the deviation, both already
                ' scaled: a tolerance of 25 with a deviation of 6 gives 0.025 minus 0.006 = 0.019
                ' mm before the Inch / 25.4 scaling. The string then reads + deviation / -
                ' remainder, each formatted with strDecimals.
                Dim sngTolerance As Single = CSng(Formulas.ISO_7_StandardTolerance(dblMinorDiameter * 25.4 / Inch) / 1000 * Inch / 25.4 - sngDeviation)
                strResult = "+" & Format(sngDeviation, strDecimals)
                strResult = strResult & " / -" & Format(sngTolerance, strDecimals)
            Else
                ' Same conversion and formatting as the go ring branch, using the J8S deviation
                ' and the grade 8 tolerance.
                Dim sngDeviation As Single = CSng(Formulas.ISO_J8S_FundamentalDeviation(dblMinorDiameter * 25.4 / Inch) / 1000 * Inch / 25.4)
                Dim sngTolerance As Single = CSng(Formulas.ISO_8_StandardTolerance(dblMinorDiameter * 25.4 / Inch) / 1000 * Inch / 25.4 - sngDeviation)
                strResult = "+" & Format(sngDeviation, strDecimals)
                strResult = strResult & " / -" & Format(sngTolerance, strDecimals)
            End If
            Return strResult
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameter As Double
        Get
            ' Which minor diameter the gage tolerance is based on comes from the shared option
            ' Default1.objOptions.Component_Creation_Minor_Diameter_Ext. Example: a minimum of
            ' 0.800 and a maximum of 0.810 give 0.805 with the average option.
            Select Case Default1.objOptions.Component_Creation_Minor_Diameter_Ext
                Case Options.MMCminorDia.Use_Average_Minor_Diameter
                    Return (dblMinorDiameterMin + dblMinorDiameterMax) / 2
                Case Options.MMCminorDia.Use_Maximum_Minor_Diameter
                    Return dblMinorDiameterMax
                Case Options.MMCminorDia.Use_Minimum_Minor_Diameter
                    Return dblMinorDiameterMin
                Case Else
                    ' Any option value outside the three listed gives 0, and
                    ' Gage_Minor_Diameter_Tolerance then passes that 0 to the ISO formulas.
                    Return 0
            End Select
        End Get
    End Property

#End Region

#End Region

End Class
