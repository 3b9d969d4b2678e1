''' <summary>
''' Reads a legacy spur-pair description, held as an array of text lines, into two Spur objects: a
''' pinion and a gear. Each setting is found either at a fixed array entry or by scanning every
''' entry for a key phrase, and its value is the text after the first comma, parsed by
''' ExtractSimpleValue or ExtractLinearValue. OpenLegacyGearTraxSpur writes into objSpurGear1
''' (pinion) and objSpurGear2 (gear) in place, while OpenLegacyGearTraxSpurOLD fills two new Spur
''' objects and returns them in a Collection. In both methods, array entry 3 decides which member
''' the unprefixed keys describe, and keys prefixed with "mg" plus the partner's name describe the
''' other member. Units are fixed from the blank OD entry before the later length reads, and the
''' pitch-option check runs after the tooth standard so that it can force Free_Form.
''' </summary>
Module ConvertGearTraxFile

    ''' <summary>
    ''' Fills objSpurGear1 (pinion) and objSpurGear2 (gear) in place, overwriting only the fields
    ''' whose keys are found with a value that parses; every other field keeps what it held before
    ''' the call. strGTXFile needs at least 50 entries, because entries 3 through 49 are read by
    ''' fixed index without a bounds check, and a shorter array raises IndexOutOfRangeException. The
    ''' result is always True, so a caller learns of trouble only through an exception.
    ''' </summary>
    Public Function OpenLegacyGearTraxSpur(strGTXFile() As String, myName As String) As Boolean
        ' True when entry 3 names the pinion as the type. Unprefixed values then go to the pinion
        ' and prefixed values to the gear, and False reverses that routing throughout the method.
        Dim isCoPlanar As Boolean = False
        Dim p, s As Integer
        Dim rawReal As Double
        Dim valid As Boolean
        ' Holds the partner member's name for building prefixed keys such as "mgGearBacklash". It
        ' stays empty when entry 3 lacks "Type", so those keys then become forms like
        ' "mgBacklash".
        Dim letter = ""
        '
        ' Is this spur pair coplanar?
        '
        If InStr(strGTXFile(3), "Type") Then
            ' If "Type" is present without "Pinion", the gear is the member the unprefixed keys
            ' describe, and isCoPlanar stays False.
            If InStr(strGTXFile(3), "Pinion") Then
                isCoPlanar = True
                letter = "Gear"
            Else
                letter = "Pinion"
            End If
        End If
        '
        ' Is this spur pair internal?
        '
        If InStr(strGTXFile(16), "Internal") Then
            ' Any "No" on the Internal entry keeps the gear external. When entry 16 lacks
            ' "Internal", the gear's setting is left as it was.
            If InStr(strGTXFile(16), "No") Then
                objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External
            Else
                objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal
            End If
        End If
        ' The pinion is always external; only the gear takes Internal from line 16.
        objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External
        '
        ' Blank OD without units
        '
        p = 17
        ' The blank OD entry also decides the units for both members: "mm" anywhere in the value
        ' text selects Metric, and anything else selects Inches. This runs before every later
        ' ExtractLinearValue call that passes LengthUnits. Without the key or a comma, Units keeps
        ' its prior value.
        If InStr(strGTXFile(p), "InternalOD") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                ' s is the 1-based comma position. Mid starts two characters past it, skipping the
                ' comma and the next character, and takes Length - s - 2 characters, which also
                ' drops the entry's last character. For the 8-character entry "K, 2.50;", s is 2,
                ' so Mid(…, 4, 4) gives "2.50".
                Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                If InStr(lineContents, "mm") Then
                    objSpurGear1.Units = ciUnits.Metric
                    objSpurGear2.Units = ciUnits.Metric
                Else
                    objSpurGear1.Units = ciUnits.Inches
                    objSpurGear2.Units = ciUnits.Inches
                End If
                ' The converted number and its success flag are read back through rawReal and
                ' valid. The blank OD is stored only on the gear, the one member that can be
                ' internal.
                ExtractLinearValue(lineContents, rawReal, 4, objSpurGear2.LengthUnits, valid)
                If valid Then objSpurGear2.dblBlankOD = rawReal
            End If
        End If
        '
        ' Backlash without units
        '
        p = 49
        ' The unprefixed backlash at fixed entry 49 belongs to the member named in entry 3: the
        ' pinion when isCoPlanar, otherwise the gear.
        If InStr(strGTXFile(p), "Back Lash") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                ' Length values are read against the pinion's LengthUnits, and both members were
                ' given the same Units above.
                ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                If valid Then
                    If isCoPlanar Then
                        objSpurGear1.dblBacklash = rawReal
                    Else
                        objSpurGear2.dblBacklash = rawReal
                    End If
                End If
            End If
        End If
        ' The partner's backlash uses the prefixed key. It is searched from entry 50 onward with
        ' no early exit, so when the key appears more than once, the last match wins.
        For p = 50 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "mg" & letter & "Backlash") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                    If valid Then
                        If isCoPlanar Then
                            objSpurGear2.dblBacklash = rawReal
                        Else
                            objSpurGear1.dblBacklash = rawReal
                        End If
                    End If
                End If
            End If
        Next
        '
        ' Number of teeth
        '
        p = 21
        ' The gear's tooth count is at entry 21 and the pinion's at entry 22. Right keeps
        ' everything after the comma and the character that follows it, including the final
        ' character. For "K, 24", s is 2 and Right(…, 5 - 2 - 1) gives "24".
        If InStr(strGTXFile(p), "Gear Number of Teeth") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                ExtractSimpleValue(lineContents, rawReal, 4, valid)
                ' CInt rounds to the nearest integer, sending ties to the even value, so 24.5
                ' becomes 24. It throws OverflowException for values outside the Integer range.
                If valid Then objSpurGear2.intNumberOfTeeth = CInt(rawReal)
            End If
        End If
        p = 22
        If InStr(strGTXFile(p), "Pinion Number of Teeth") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                ExtractSimpleValue(lineContents, rawReal, 4, valid)
                ' The pinion count is stored only when the parse succeeds. Otherwise
                ' intNumberOfTeeth keeps its prior value.
                If valid Then objSpurGear1.intNumberOfTeeth = CInt(rawReal)
            End If
        End If
        '
        ' Standards - overide all other criteria
        '
        p = 10
        ' The tooth-proportion entry is matched against the known phrases in order, and the first
        ' match wins. An unrecognized phrase leaves the pinion's standard unchanged, and that
        ' unchanged value is still copied to the gear below.
        If InStr(strGTXFile(p), "ToothProportions") Then
            If InStr(strGTXFile(p), "Coarse Pitch Involute 20 deg") Then
                objSpurGear1.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_20deg
            ElseIf InStr(strGTXFile(p), "Coarse Pitch Involute 25 deg") Then
                objSpurGear1.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_25deg
            ElseIf InStr(strGTXFile(p), "Fine Pitch Involute 14.5 deg") Then
                objSpurGear1.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_14deg
            ElseIf InStr(strGTXFile(p), "Fine Pitch Involute 20 deg") Then
                objSpurGear1.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_20deg
            ElseIf InStr(strGTXFile(p), "Fine Pitch Involute 25 deg") Then
                objSpurGear1.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_25deg
            ElseIf InStr(strGTXFile(p), "DIN-867") Then
                objSpurGear1.Gear_Standard = Spur.Standards.DIN_867
            ElseIf InStr(strGTXFile(p), "PGT-1 Tooth Form") Then
                objSpurGear1.Gear_Standard = Spur.Standards.PGT1_Tooth_Form
            ElseIf InStr(strGTXFile(p), "PGT-2 Tooth Form") Then
                objSpurGear1.Gear_Standard = Spur.Standards.PGT2_Tooth_Form
            ElseIf InStr(strGTXFile(p), "PGT-3 Tooth Form") Then
                objSpurGear1.Gear_Standard = Spur.Standards.PGT3_Tooth_Form
            ElseIf InStr(strGTXFile(p), "PGT-4 Tooth Form") Then
                objSpurGear1.Gear_Standard = Spur.Standards.PGT4_Tooth_Form
            ElseIf InStr(strGTXFile(p), "British Standard Class A1") Then
                objSpurGear1.Gear_Standard = Spur.Standards.British_Standard_Class_A1
            ElseIf InStr(strGTXFile(p), "British Standard Class A2") Then
                ' The A1 phrase is tested first, so only an entry without it reaches this test. An
                ' A2 entry maps to the combined A2, B and C standard.
                objSpurGear1.Gear_Standard = Spur.Standards.British_Standard_Class_A2_B_and_C
            ElseIf InStr(strGTXFile(p), "JIS B 1701 - 1973") Then
                objSpurGear1.Gear_Standard = Spur.Standards.JIS_B_1701_1973
            ElseIf InStr(strGTXFile(p), "Stub Involute 20 deg") Then
                objSpurGear1.Gear_Standard = Spur.Standards.Stub_Involute_20deg
            ElseIf InStr(strGTXFile(p), "Non-standard") Then
                objSpurGear1.Gear_Standard = Spur.Standards.Free_Form
            End If
            ' Both members get the same standard here. The pitch-option block further down can
            ' still replace it with Free_Form.
            objSpurGear2.Gear_Standard = objSpurGear1.Gear_Standard
        End If
        ' The helical angle is found by scanning every entry. Exit For sits inside the comma test,
        ' so a matching entry without a comma is passed over and the scan goes on.
        For p = 0 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "Helical Angle - Ref") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        ' The one angle goes on both members. This runs before the tooth-thickness
                        ' reads that divide by dblHelicalFactor.
                        objSpurGear1.dblHelicalAngle = rawReal
                        objSpurGear2.dblHelicalAngle = rawReal
                    End If
                    Exit For
                End If
            End If
        Next
        '
        ' Hand or Direction of Helix
        '
        For p = 0 To strGTXFile.Length - 1
            ' The file states a single hand, and the two members receive opposite hands. When
            ' isCoPlanar, the pinion takes the stated hand; otherwise the gear does. Any text
            ' without "Right Hand" counts as left.
            If InStr(strGTXFile(p), "Hand of Helix") Then
                If isCoPlanar Then
                    If InStr(strGTXFile(p), "Right Hand") Then
                        objSpurGear1.Helix_Direction = HelixDirection.Right_Hand
                        objSpurGear2.Helix_Direction = HelixDirection.Left_Hand
                    Else
                        objSpurGear1.Helix_Direction = HelixDirection.Left_Hand
                        objSpurGear2.Helix_Direction = HelixDirection.Right_Hand
                    End If
                Else
                    If InStr(strGTXFile(p), "Right Hand") Then
                        objSpurGear1.Helix_Direction = HelixDirection.Left_Hand
                        objSpurGear2.Helix_Direction = HelixDirection.Right_Hand
                    Else
                        objSpurGear1.Helix_Direction = HelixDirection.Right_Hand
                        objSpurGear2.Helix_Direction = HelixDirection.Left_Hand
                    End If
                End If
                Exit For
            End If
        Next
        '
        ' Topping Adjustment - Pinion
        '
        For p = 0 To strGTXFile.Length - 1
            ' The topping adjustments are keyed by member name, not routed through isCoPlanar. The
            ' Pinion key always feeds objSpurGear1, and the Gear key always feeds objSpurGear2.
            If InStr(strGTXFile(p), "Topping Adjustment - Pinion") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    ' The topping adjustment is read as a plain number through ExtractSimpleValue,
                    ' with no length units applied.
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then objSpurGear1.dblToppingAdjustment = rawReal
                    ' The exit is inside the comma test, so a matching entry that lacks a comma
                    ' does not end the search.
                    Exit For
                End If
            End If
        Next
        '
        ' Topping Adjustment - Gear
        '
        For p = 0 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "Topping Adjustment - Gear") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then objSpurGear2.dblToppingAdjustment = rawReal
                    Exit For
                End If
            End If
        Next
        '
        ' Normal Diametral Pitch
        '
        For p = 0 To strGTXFile.Length - 1
            ' Unlike the helical angle scan, this loop stops at the first entry containing the
            ' phrase whether or not it has a comma. The one pitch value is shared by both members.
            If InStr(strGTXFile(p), "Normal Diametral Pitch") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        objSpurGear1.dblNormalPitch = rawReal
                        objSpurGear2.dblNormalPitch = rawReal
                    End If
                End If
                Exit For
            End If
        Next
        '
        ' Manufacturing method
        '
        p = 13
        ' The manufacturing method is a number at entry 13. Exactly 1 selects Full_Fillet_Radius,
        ' and any other parsed value, for example 0 or 2, selects Hobbing. Both members then share
        ' the result.
        If InStr(strGTXFile(p), "ManufacturingMethod") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                ExtractSimpleValue(lineContents, rawReal, 4, valid)
                If valid Then
                    If rawReal = 1 Then
                        objSpurGear1.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius
                    Else
                        objSpurGear1.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing
                    End If
                    objSpurGear2.Manufacturing_Method = objSpurGear1.Manufacturing_Method
                End If
            End If
        End If
        '
        ' Face width
        '
        p = 15
        ' The face width at entry 15 is a length, read in the pinion's units and shared by both
        ' members.
        If InStr(strGTXFile(p), "GearFaceWidth") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                If valid Then
                    objSpurGear1.dblFaceWidth = rawReal
                    objSpurGear2.dblFaceWidth = rawReal
                End If
            End If
        End If
        '
        ' Addendum with coefficient
        '
        For p = 0 To strGTXFile.Length - 1
            ' The addendum modification coefficient is unitless and follows the backlash routing.
            ' The unprefixed value goes to the member named in entry 3, and the "mg" key, handled
            ' by the next loop, goes to its partner.
            If InStr(strGTXFile(p), "Addendum Modification Coefficient") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        If isCoPlanar Then
                            objSpurGear1.dblAddModCoef = rawReal
                        Else
                            objSpurGear2.dblAddModCoef = rawReal
                        End If
                    End If
                End If
                Exit For
            End If
        Next
        ' This scan runs after the unprefixed one, so the partner's coefficient is written second.
        ' The "mg" key here is not built from letter.
        For p = 0 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "mgAddendum Modification Coefficient") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If isCoPlanar Then
                        objSpurGear2.dblAddModCoef = rawReal
                    Else
                        objSpurGear1.dblAddModCoef = rawReal
                    End If
                End If
                Exit For
            End If
        Next
        '
        ' Quality class
        '
        For p = 0 To strGTXFile.Length - 1
            ' The quality class is matched from "AGMA 3" up to "AGMA 13". A matching entry that
            ' contains none of these phrases sets none, and the gear copies whatever the pinion
            ' received.
            If InStr(strGTXFile(p), "AGMA Quality Class") Then
                s = InStr(strGTXFile(p), ",")
                If InStr(strGTXFile(p), "AGMA 3") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q3
                ElseIf InStr(strGTXFile(p), "AGMA 4") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q4
                ElseIf InStr(strGTXFile(p), "AGMA 5") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q5
                ElseIf InStr(strGTXFile(p), "AGMA 6") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q6
                ElseIf InStr(strGTXFile(p), "AGMA 7") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q7
                ElseIf InStr(strGTXFile(p), "AGMA 8") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q8
                ElseIf InStr(strGTXFile(p), "AGMA 9") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q9
                ElseIf InStr(strGTXFile(p), "AGMA 10") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q10
                ElseIf InStr(strGTXFile(p), "AGMA 11") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q11
                ElseIf InStr(strGTXFile(p), "AGMA 12") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q12
                ElseIf InStr(strGTXFile(p), "AGMA 13") Then
                    objSpurGear1.AGMA_Class = Spur.AGMA.AGMA_Q13
                Else
                    objSpurGear1.AGMA_Class = Spur.AGMA.none
                End If
                objSpurGear2.AGMA_Class = objSpurGear1.AGMA_Class
                Exit For
            End If
        Next
        '
        ' Pin / ball diameter
        '
        For p = 0 To strGTXFile.Length - 1
            ' Either key is accepted. Or combines the two positions bitwise, which is nonzero when
            ' either phrase is present. The diameter is read as a plain number and shared by both
            ' members.
            If InStr(strGTXFile(p), "Ball Diameter") Or
               InStr(strGTXFile(p), "Pin Diameter") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        objSpurGear1.dblPinDiameter = rawReal
                        objSpurGear2.dblPinDiameter = rawReal
                    End If
                End If
                Exit For
            End If
        Next
        '
        'Standard Pitch Option
        '
        If InStr(strGTXFile(8), "PitchOption") Then
            If InStr(strGTXFile(8), "0") Or InStr(strGTXFile(8), "1") Then
            Else
                ' This runs after the ToothProportions block, so Free_Form here replaces whatever
                ' standard was chosen there.
                objSpurGear1.Gear_Standard = Spur.Standards.Free_Form
                objSpurGear2.Gear_Standard = Spur.Standards.Free_Form
                '
                ' Addendum without units
                '
                p = 42
                ' Addendum, dedendum and fillet radius each pair a fixed entry (42, 43 and 30) for
                ' the member named in entry 3 with a prefixed key for its partner. For example,
                ' the partner key is "mgSpurGearAddendum" when isCoPlanar and
                ' "mgSpurPinionAddendum" otherwise.
                If InStr(strGTXFile(p), "Addendum") Then
                    s = InStr(strGTXFile(p), ",")
                    If s > 0 Then
                        Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                        ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                        If valid Then
                            If isCoPlanar Then
                                objSpurGear1.dblAddendum = rawReal
                            Else
                                objSpurGear2.dblAddendum = rawReal
                            End If
                        End If
                    End If
                End If
                ' The partner's addendum is taken from the first matching entry that appears
                ' anywhere in the array.
                For p = 0 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "mgSpur" & letter & "Addendum") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    objSpurGear2.dblAddendum = rawReal
                                Else
                                    objSpurGear1.dblAddendum = rawReal
                                End If
                            End If
                        End If
                        Exit For
                    End If
                Next
                '
                ' Dedendum without units
                '
                p = 43
                ' The dedendum at entry 43 follows the same routing as the addendum, with the
                ' member named in entry 3 receiving the unprefixed value.
                If InStr(strGTXFile(p), "Dedendum") Then
                    s = InStr(strGTXFile(p), ",")
                    If s > 0 Then
                        Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                        ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                        If valid Then
                            If isCoPlanar Then
                                objSpurGear1.dblDedendum = rawReal
                            Else
                                objSpurGear2.dblDedendum = rawReal
                            End If
                        End If
                    End If
                End If
                ' The first matching prefixed dedendum ends the scan, and the value goes to the
                ' partner of the member named in entry 3.
                For p = 0 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "mgSpur" & letter & "Dedendum") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    objSpurGear2.dblDedendum = rawReal
                                Else
                                    objSpurGear1.dblDedendum = rawReal
                                End If
                            End If
                        End If
                        Exit For
                    End If
                Next
                '
                ' Fillet radius without units
                '
                p = 30
                ' The fillet radius at entry 30 is read as a length in the pinion's units.
                If InStr(strGTXFile(p), "Fillet Radius") Then
                    s = InStr(strGTXFile(p), ",")
                    If s > 0 Then
                        Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                        ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                        If valid Then
                            If isCoPlanar Then
                                objSpurGear1.dblFilletRadius = rawReal
                            Else
                                objSpurGear2.dblFilletRadius = rawReal
                            End If
                        End If
                    End If
                End If
                ' The fillet scan has no Exit For, so when the prefixed key appears more than
                ' once, the last matching entry wins.
                For p = 0 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "mg" & letter & "Fillet") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    objSpurGear2.dblFilletRadius = rawReal
                                Else
                                    objSpurGear1.dblFilletRadius = rawReal
                                End If
                            End If
                        End If
                    End If
                Next
                '
                ' Tooth Thickness with units
                '
                p = 50
                ' Tooth thickness is searched from entry 50 with no early exit, so each matching
                ' entry overwrites the previous value. The spaced phrase does not match the
                ' prefixed keys, which spell "ToothThickness" without a space, so the two loops
                ' fill different members.
                For p = 50 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "Tooth Thickness") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    ' The value read is divided by the pinion's dblHelicalFactor
                                    ' for either member; for example, 0.2 with a factor of 1.25
                                    ' stores 0.16. A Double division by zero gives Infinity or NaN
                                    ' rather than an exception.
                                    objSpurGear1.dblToothThickness = rawReal / objSpurGear1.dblHelicalFactor
                                Else
                                    objSpurGear2.dblToothThickness = rawReal / objSpurGear1.dblHelicalFactor
                                End If
                            End If
                        End If
                    End If
                Next
                p = 50
                For p = 50 To strGTXFile.Length - 1
                    ' The partner's thickness is built from letter, for example
                    ' "mgGearToothThickness" when isCoPlanar, and is divided by the same pinion
                    ' factor.
                    If InStr(strGTXFile(p), "mg" & letter & "ToothThickness") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, objSpurGear1.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    objSpurGear2.dblToothThickness = rawReal / objSpurGear1.dblHelicalFactor
                                Else
                                    objSpurGear1.dblToothThickness = rawReal / objSpurGear1.dblHelicalFactor
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        '
        ' Normal pressure angle
        '
        For p = 0 To strGTXFile.Length - 1
            ' The pressure angle is shared by both members. The scan stops at the first entry
            ' containing the phrase, whether or not it has a comma.
            If InStr(strGTXFile(p), "Normal Pressure Angle") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        objSpurGear1.dblNormalPressureAngle = rawReal
                        objSpurGear2.dblNormalPressureAngle = rawReal
                    End If
                End If
                Exit For
            End If
        Next


        ' This is reached whenever no exception occurs. Entries that are absent or fail to parse
        ' simply leave fields unchanged and are not reported.
        Return (True)
    End Function

    ''' <summary>
    ''' Parses the same fixed layout as OpenLegacyGearTraxSpur, step for step, but into two newly
    ''' constructed Spur objects, so objSpurGear1 and objSpurGear2 are not touched. It returns a
    ''' Collection whose item 1 is the pinion and item 2 the gear, because Collection indexes from
    ''' 1. Fields the file does not set stay as the Spur constructor left them, and the array again
    ''' needs at least 50 entries.
    ''' </summary>
    Public Function OpenLegacyGearTraxSpurOLD(strGTXFile() As String, myName As String) As Collection
        Dim indx As New Collection
        ' aSpur plays the pinion role and bSpur the gear role in every step below.
        Dim aSpur As New Spur("SpurPinion")
        Dim bSpur As New Spur("SpurGear")
        Dim isCoPlanar As Boolean = False
        Dim p, s As Integer
        Dim rawReal As Double
        Dim valid As Boolean
        Dim letter = ""
        '
        ' Is this spur pair coplanar?
        '
        If InStr(strGTXFile(3), "Type") Then
            If InStr(strGTXFile(3), "Pinion") Then
                isCoPlanar = True
                letter = "Gear"
            Else
                letter = "Pinion"
            End If
        End If
        '
        ' Is this spur pair internal?
        '
        If InStr(strGTXFile(16), "Internal") Then
            ' Any "No" keeps bSpur external. Without "Internal" on entry 16, bSpur keeps its
            ' constructed setting.
            If InStr(strGTXFile(16), "No") Then
                bSpur.External_Internal_Rack = Spur.ExternalInternalRack.External
            Else
                bSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal
            End If
        End If
        ' aSpur is set external unconditionally, whatever entry 16 says.
        aSpur.External_Internal_Rack = Spur.ExternalInternalRack.External
        '
        ' Blank OD without units
        '
        p = 17
        If InStr(strGTXFile(p), "InternalOD") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                ' Units come from this entry alone. If entry 17 lacks "InternalOD" or a comma,
                ' both new objects keep the Units they were constructed with.
                If InStr(lineContents, "mm") Then
                    aSpur.Units = ciUnits.Metric
                    bSpur.Units = ciUnits.Metric
                Else
                    aSpur.Units = ciUnits.Inches
                    bSpur.Units = ciUnits.Inches
                End If
                ' The blank OD goes only to bSpur, read in its own LengthUnits after Units was
                ' assigned just above.
                ExtractLinearValue(lineContents, rawReal, 4, bSpur.LengthUnits, valid)
                If valid Then bSpur.dblBlankOD = rawReal
            End If
        End If
        '
        ' Backlash without units
        '
        p = 49
        ' The unprefixed backlash at entry 49 goes to aSpur when isCoPlanar, otherwise to bSpur.
        If InStr(strGTXFile(p), "Back Lash") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                If valid Then
                    If isCoPlanar Then
                        aSpur.dblBacklash = rawReal
                    Else
                        bSpur.dblBacklash = rawReal
                    End If
                End If
            End If
        End If
        ' The prefixed backlash is scanned from entry 50 with no early exit, so the last match
        ' wins.
        For p = 50 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "mg" & letter & "Backlash") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                    If valid Then
                        If isCoPlanar Then
                            bSpur.dblBacklash = rawReal
                        Else
                            aSpur.dblBacklash = rawReal
                        End If
                    End If
                End If
            End If
        Next
        '
        ' Number of teeth
        '
        p = 21
        ' Entry 21 supplies bSpur's tooth count and entry 22 supplies aSpur's, each parsed from
        ' the text after the comma and the next character.
        If InStr(strGTXFile(p), "Gear Number of Teeth") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                ExtractSimpleValue(lineContents, rawReal, 4, valid)
                If valid Then bSpur.intNumberOfTeeth = CInt(rawReal)
            End If
        End If
        p = 22
        If InStr(strGTXFile(p), "Pinion Number of Teeth") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                ExtractSimpleValue(lineContents, rawReal, 4, valid)
                If valid Then
                    ' CInt rounds half to even and throws OverflowException beyond the Integer
                    ' range.
                    aSpur.intNumberOfTeeth = CInt(rawReal)
                End If
            End If
        End If
        '
        ' Standards - overide all other criteria
        '
        p = 10
        ' The phrases are tested in order and the first match wins. An unrecognized phrase leaves
        ' aSpur's standard as constructed, and that value is still copied to bSpur.
        If InStr(strGTXFile(p), "ToothProportions") Then
            If InStr(strGTXFile(p), "Coarse Pitch Involute 20 deg") Then
                aSpur.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_20deg
            ElseIf InStr(strGTXFile(p), "Coarse Pitch Involute 25 deg") Then
                aSpur.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_25deg
            ElseIf InStr(strGTXFile(p), "Fine Pitch Involute 14.5 deg") Then
                aSpur.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_14deg
            ElseIf InStr(strGTXFile(p), "Fine Pitch Involute 20 deg") Then
                aSpur.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_20deg
            ElseIf InStr(strGTXFile(p), "Fine Pitch Involute 25 deg") Then
                aSpur.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_25deg
            ElseIf InStr(strGTXFile(p), "DIN-867") Then
                aSpur.Gear_Standard = Spur.Standards.DIN_867
            ElseIf InStr(strGTXFile(p), "PGT-1 Tooth Form") Then
                aSpur.Gear_Standard = Spur.Standards.PGT1_Tooth_Form
            ElseIf InStr(strGTXFile(p), "PGT-2 Tooth Form") Then
                aSpur.Gear_Standard = Spur.Standards.PGT2_Tooth_Form
            ElseIf InStr(strGTXFile(p), "PGT-3 Tooth Form") Then
                aSpur.Gear_Standard = Spur.Standards.PGT3_Tooth_Form
            ElseIf InStr(strGTXFile(p), "PGT-4 Tooth Form") Then
                aSpur.Gear_Standard = Spur.Standards.PGT4_Tooth_Form
            ElseIf InStr(strGTXFile(p), "British Standard Class A1") Then
                aSpur.Gear_Standard = Spur.Standards.British_Standard_Class_A1
            ElseIf InStr(strGTXFile(p), "British Standard Class A2") Then
                aSpur.Gear_Standard = Spur.Standards.British_Standard_Class_A2_B_and_C
            ElseIf InStr(strGTXFile(p), "JIS B 1701 - 1973") Then
                aSpur.Gear_Standard = Spur.Standards.JIS_B_1701_1973
            ElseIf InStr(strGTXFile(p), "Stub Involute 20 deg") Then
                aSpur.Gear_Standard = Spur.Standards.Stub_Involute_20deg
            ElseIf InStr(strGTXFile(p), "Non-standard") Then
                aSpur.Gear_Standard = Spur.Standards.Free_Form
            End If
            ' Both new objects share the standard here, until the pitch-option block possibly
            ' forces Free_Form.
            bSpur.Gear_Standard = aSpur.Gear_Standard
        End If
        ' The scan ends only at a matching entry that has a comma, and the angle is stored on both
        ' objects.
        For p = 0 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "Helical Angle - Ref") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        aSpur.dblHelicalAngle = rawReal
                        bSpur.dblHelicalAngle = rawReal
                    End If
                    Exit For
                End If
            End If
        Next
        '
        ' Hand or Direction of Helix
        '
        For p = 0 To strGTXFile.Length - 1
            ' The member named in entry 3 takes the stated hand and its partner takes the opposite
            ' hand.
            If InStr(strGTXFile(p), "Hand of Helix") Then
                If isCoPlanar Then
                    If InStr(strGTXFile(p), "Right Hand") Then
                        aSpur.Helix_Direction = HelixDirection.Right_Hand
                        bSpur.Helix_Direction = HelixDirection.Left_Hand
                    Else
                        aSpur.Helix_Direction = HelixDirection.Left_Hand
                        bSpur.Helix_Direction = HelixDirection.Right_Hand
                    End If
                Else
                    If InStr(strGTXFile(p), "Right Hand") Then
                        aSpur.Helix_Direction = HelixDirection.Left_Hand
                        bSpur.Helix_Direction = HelixDirection.Right_Hand
                    Else
                        aSpur.Helix_Direction = HelixDirection.Right_Hand
                        bSpur.Helix_Direction = HelixDirection.Left_Hand
                    End If
                End If
                Exit For
            End If
        Next
        '
        ' Topping Adjustment - Pinion
        '
        For p = 0 To strGTXFile.Length - 1
            ' The topping adjustments go by member name: the Pinion key feeds aSpur and the Gear
            ' key feeds bSpur, whatever isCoPlanar says.
            If InStr(strGTXFile(p), "Topping Adjustment - Pinion") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then aSpur.dblToppingAdjustment = rawReal
                    Exit For
                End If
            End If
        Next
        '
        ' Topping Adjustment - Gear
        '
        For p = 0 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "Topping Adjustment - Gear") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then bSpur.dblToppingAdjustment = rawReal
                    Exit For
                End If
            End If
        Next
        '
        ' Normal Diametral Pitch
        '
        For p = 0 To strGTXFile.Length - 1
            ' This scan stops at the first entry containing the phrase, with or without a comma.
            If InStr(strGTXFile(p), "Normal Diametral Pitch") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        aSpur.dblNormalPitch = rawReal
                        bSpur.dblNormalPitch = rawReal
                    End If
                End If
                Exit For
            End If
        Next
        '
        ' Manufacturing method
        '
        p = 13
        ' Exactly 1 at entry 13 means Full_Fillet_Radius, and any other parsed number means
        ' Hobbing.
        If InStr(strGTXFile(p), "ManufacturingMethod") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                ExtractSimpleValue(lineContents, rawReal, 4, valid)
                If valid Then
                    If rawReal = 1 Then
                        aSpur.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius
                    Else
                        aSpur.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing
                    End If
                    bSpur.Manufacturing_Method = aSpur.Manufacturing_Method
                End If
            End If
        End If
        '
        ' Face width
        '
        p = 15
        ' The face width at entry 15 is shared by both objects, read in aSpur's units.
        If InStr(strGTXFile(p), "GearFaceWidth") Then
            s = InStr(strGTXFile(p), ",")
            If s > 0 Then
                Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                If valid Then
                    aSpur.dblFaceWidth = rawReal
                    bSpur.dblFaceWidth = rawReal
                End If
            End If
        End If
        '
        ' Addendum with coefficient
        '
        For p = 0 To strGTXFile.Length - 1
            ' The unprefixed coefficient goes to the member named in entry 3, and the next loop's
            ' "mg" key goes to its partner.
            If InStr(strGTXFile(p), "Addendum Modification Coefficient") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        If isCoPlanar Then
                            aSpur.dblAddModCoef = rawReal
                        Else
                            bSpur.dblAddModCoef = rawReal
                        End If
                    End If
                End If
                Exit For
            End If
        Next
        For p = 0 To strGTXFile.Length - 1
            If InStr(strGTXFile(p), "mgAddendum Modification Coefficient") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If isCoPlanar Then
                        bSpur.dblAddModCoef = rawReal
                    Else
                        aSpur.dblAddModCoef = rawReal
                    End If
                End If
                Exit For
            End If
        Next
        '
        ' Quality class
        '
        For p = 0 To strGTXFile.Length - 1
            ' The AGMA phrases map to the Q3 through Q13 classes. Otherwise the class is none, and
            ' bSpur copies the result.
            If InStr(strGTXFile(p), "AGMA Quality Class") Then
                s = InStr(strGTXFile(p), ",")
                If InStr(strGTXFile(p), "AGMA 3") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q3
                ElseIf InStr(strGTXFile(p), "AGMA 4") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q4
                ElseIf InStr(strGTXFile(p), "AGMA 5") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q5
                ElseIf InStr(strGTXFile(p), "AGMA 6") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q6
                ElseIf InStr(strGTXFile(p), "AGMA 7") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q7
                ElseIf InStr(strGTXFile(p), "AGMA 8") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q8
                ElseIf InStr(strGTXFile(p), "AGMA 9") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q9
                ElseIf InStr(strGTXFile(p), "AGMA 10") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q10
                ElseIf InStr(strGTXFile(p), "AGMA 11") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q11
                ElseIf InStr(strGTXFile(p), "AGMA 12") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q12
                ElseIf InStr(strGTXFile(p), "AGMA 13") Then
                    aSpur.AGMA_Class = Spur.AGMA.AGMA_Q13
                Else
                    aSpur.AGMA_Class = Spur.AGMA.none
                End If
                bSpur.AGMA_Class = aSpur.AGMA_Class
                Exit For
            End If
        Next
        '
        ' Pin / ball diameter
        '
        For p = 0 To strGTXFile.Length - 1
            ' The bitwise Or of the two positions is nonzero when either phrase is present, and
            ' the diameter is shared by both objects.
            If InStr(strGTXFile(p), "Ball Diameter") Or
               InStr(strGTXFile(p), "Pin Diameter") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        aSpur.dblPinDiameter = rawReal
                        bSpur.dblPinDiameter = rawReal
                    End If
                End If
                Exit For
            End If
        Next
        '
        'Standard Pitch Option
        '
        If InStr(strGTXFile(8), "PitchOption") Then
            If InStr(strGTXFile(8), "0") Or InStr(strGTXFile(8), "1") Then
            Else
                aSpur.Gear_Standard = Spur.Standards.Free_Form
                bSpur.Gear_Standard = Spur.Standards.Free_Form
                '
                ' Addendum without units
                '
                p = 42
                ' The unprefixed addendum, dedendum and fillet radius come from fixed entries 42,
                ' 43 and 30. Their partners come from prefixed keys built with letter.
                If InStr(strGTXFile(p), "Addendum") Then
                    s = InStr(strGTXFile(p), ",")
                    If s > 0 Then
                        Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                        ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                        If valid Then
                            If isCoPlanar Then
                                aSpur.dblAddendum = rawReal
                            Else
                                bSpur.dblAddendum = rawReal
                            End If
                        End If
                    End If
                End If
                For p = 0 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "mgSpur" & letter & "Addendum") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    bSpur.dblAddendum = rawReal
                                Else
                                    aSpur.dblAddendum = rawReal
                                End If
                            End If
                        End If
                        Exit For
                    End If
                Next
                '
                ' Dedendum without units
                '
                p = 43
                If InStr(strGTXFile(p), "Dedendum") Then
                    s = InStr(strGTXFile(p), ",")
                    If s > 0 Then
                        Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                        ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                        If valid Then
                            If isCoPlanar Then
                                aSpur.dblDedendum = rawReal
                            Else
                                bSpur.dblDedendum = rawReal
                            End If
                        End If
                    End If
                End If
                For p = 0 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "mgSpur" & letter & "Dedendum") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    bSpur.dblDedendum = rawReal
                                Else
                                    aSpur.dblDedendum = rawReal
                                End If
                            End If
                        End If
                        Exit For
                    End If
                Next
                '
                ' Fillet radius without units
                '
                p = 30
                If InStr(strGTXFile(p), "Fillet Radius") Then
                    s = InStr(strGTXFile(p), ",")
                    If s > 0 Then
                        Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                        ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                        If valid Then
                            If isCoPlanar Then
                                aSpur.dblFilletRadius = rawReal
                            Else
                                bSpur.dblFilletRadius = rawReal
                            End If
                        End If
                    End If
                End If
                ' There is no early exit here, so the last matching fillet entry wins.
                For p = 0 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "mg" & letter & "Fillet") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    bSpur.dblFilletRadius = rawReal
                                Else
                                    aSpur.dblFilletRadius = rawReal
                                End If
                            End If
                        End If
                    End If
                Next
                '
                ' Tooth Thickness with units
                '
                p = 50
                ' Every matching entry from 50 onward overwrites the thickness, which is divided
                ' by aSpur.dblHelicalFactor for either object.
                For p = 50 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "Tooth Thickness") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    aSpur.dblToothThickness = rawReal / aSpur.dblHelicalFactor
                                Else
                                    bSpur.dblToothThickness = rawReal / aSpur.dblHelicalFactor
                                End If
                            End If
                        End If
                    End If
                Next
                p = 50
                ' The prefixed thickness key has no space, so it never collides with the spaced
                ' phrase in the previous loop.
                For p = 50 To strGTXFile.Length - 1
                    If InStr(strGTXFile(p), "mg" & letter & "ToothThickness") Then
                        s = InStr(strGTXFile(p), ",")
                        If s > 0 Then
                            Dim lineContents = Mid(strGTXFile(p), s + 2, strGTXFile(p).Length - s - 2)
                            ExtractLinearValue(lineContents, rawReal, 4, aSpur.LengthUnits, valid)
                            If valid Then
                                If isCoPlanar Then
                                    bSpur.dblToothThickness = rawReal / aSpur.dblHelicalFactor
                                Else
                                    aSpur.dblToothThickness = rawReal / aSpur.dblHelicalFactor
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        '
        ' Normal pressure angle
        '
        For p = 0 To strGTXFile.Length - 1
            ' The pressure angle is stored on both objects, taken from the first entry containing
            ' the phrase.
            If InStr(strGTXFile(p), "Normal Pressure Angle") Then
                s = InStr(strGTXFile(p), ",")
                If s > 0 Then
                    Dim lineContents = Right(strGTXFile(p), strGTXFile(p).Length - s - 1)
                    ExtractSimpleValue(lineContents, rawReal, 4, valid)
                    If valid Then
                        aSpur.dblNormalPressureAngle = rawReal
                        bSpur.dblNormalPressureAngle = rawReal
                    End If
                End If
                Exit For
            End If
        Next
        '
        '  Return the array of gears
        '
        indx.Add(aSpur)
        indx.Add(bSpur)
        Return (indx)
    End Function

End Module
