' Computes the tooth-form values and draws the side (revolved) view of a roller-chain sprocket, as
' part of the Sprocket class. T, W, F and V are derived from the chain number, the tooth count and
' the roller diameter. The shared Revolve routines each take a Sprocket and an assembly position
' and step through the strands along Z. For each strand they draw the faces, the rims and the hubs
' between strands with a faint pen, then call the matching tooth-cut routine, and they finish with
' dashed pitch lines. The ANSI and cycloidal routines also write dblSprocketThickness and
' dblCutDepth back onto the sprocket after drawing.
Imports System.ComponentModel

Partial Public Class Sprocket
    Inherits HubBore

    ''' <summary>
    ''' Hidden from the property grid. Chain numbers listed in the table return a fixed value scaled
    ''' by Inch. Any other chain falls to Case Else, which computes 0.8 × roller diameter × sin(35°
    ''' + 60°/N). Example for ANSI_41__ISO_085_Chain with N = 20: the angle is 38°, sin ≈ 0.616, so
    ''' T ≈ 0.8 × 0.312 × 0.616 ≈ 0.154 × Inch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property T As Double
        Get
            ' Table values are only multiplied by Inch; several entries share a value, such as
            ' DIN_083 and DIN_084, and the 2915_10 and 2915_20 pair.
            Select Case Chain_Number
                Case ChainNumber.DIN_03_8187_1
                    Return 0.0984251968503937 * Inch
                Case ChainNumber.DIN_04_8187_1
                    Return 0.11023622047244094 * Inch
                Case ChainNumber.DIN_05B_1_8187_1
                    Return 0.11811023622047245 * Inch
                Case ChainNumber.DIN_06B_1_8187_1
                    Return 0.2251968503937008 * Inch
                Case ChainNumber.DIN_081_8187_1
                    Return 0.12992125984251968 * Inch
                Case ChainNumber.DIN_082_8187_1
                    Return 0.09370078740157481 * Inch
                Case ChainNumber.DIN_083_8187_1
                    Return 0.1921259842519685 * Inch
                Case ChainNumber.DIN_084_8187_1
                    Return 0.1921259842519685 * Inch
                Case ChainNumber.DIN_085_8187_1
                    Return 0.25118110236220476 * Inch
                Case ChainNumber.DIN_08B_1_8187_1
                    Return 0.3051181102362205 * Inch
                Case ChainNumber.DIN_10B_1_8187_1
                    Return 0.37992125984251973 * Inch
                Case ChainNumber.DIN_12B_1_8187_1
                    Return 0.45984251968503936 * Inch
                Case ChainNumber.DIN_16B_1_8187_1
                    Return 0.6700787401574804 * Inch
                Case ChainNumber.DIN_20B_1_8187_1
                    Return 0.7700787401574803 * Inch
                Case ChainNumber.DIN_24B_1_8187_1
                    Return 1.0 * Inch
                Case ChainNumber.DIN_28B_1_8187_1
                    Return 1.2200787401574804 * Inch
                Case ChainNumber.DIN_32B_1_8187_1
                    Return 1.2200787401574804 * Inch
                Case ChainNumber.DIN_40B_1_8187_1
                    Return 1.5000000000000002 * Inch
                Case ChainNumber.DIN_48B_1_8187_1
                    Return 1.8 * Inch
                Case ChainNumber.DIN_56B_1_8187_1
                    Return 2.1 * Inch
                Case ChainNumber.DIN_64B_1_8187_1
                    Return 2.4000000000000004 * Inch
                Case ChainNumber.DIN_72B_1_8187_1
                    Return 2.7 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    Return 1.44 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    Return 1.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    Return 1.44 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    Return 1.86 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    Return 1.98 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    Return 2.64 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    Return 2.88 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    Return 3.12 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    Return 1.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    Return 1.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    Return 1.13 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    Return 0.88 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    Return 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    Return 1.13 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    Return 1.25 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    Return 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    Return 1.38 * Inch
                Case Else
                    ' ANSI_41__ISO_085_Chain uses the literal 0.312 × Inch as its roller diameter.
                    ' Every other chain not in the table uses dblRollerDiameter. W, F and V make
                    ' the same split.
                    If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                        Return 0.8 * (0.312 * Inch) * Math.Sin((35 + 60 / intNumberofTeeth) * (Math.PI / 180))
                    Else
                        Return 0.8 * dblRollerDiameter * Math.Sin((35 + 60 / intNumberofTeeth) * (Math.PI / 180))
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' W = 1.4 × roller diameter × cos(180°/N). With N = 20, cos 9° ≈ 0.988, so W ≈ 1.383 roller
    ''' diameters. VB's / is floating-point, so a tooth count of zero gives NaN here rather than an
    ''' exception.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property W As Double
        Get
            If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 1.4 * (0.312 * Inch) * Math.Cos(Math.PI / intNumberofTeeth)
            Else
                Return 1.4 * dblRollerDiameter * Math.Cos(Math.PI / intNumberofTeeth)
            End If
        End Get
    End Property

    ''' <summary>
    ''' F = diameter × (0.8·cos(18° − 56°/N) + 1.4·cos(17° − 64°/N) − 1.3025) − 0.0015. With N = 20
    ''' the angles are 15.2° and 13.8°: 0.8 × 0.965 + 1.4 × 0.971 − 1.3025 ≈ 0.829, so F ≈ 0.829 ×
    ''' diameter − 0.0015. The 0.0015 is subtracted after the product and is not multiplied by Inch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property F As Double
        Get
            If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 0.312 * Inch * (0.8 * Math.Cos((18 - 56 / intNumberofTeeth) * (Math.PI / 180)) + 1.4 * Math.Cos((17 - 64 / intNumberofTeeth) * (Math.PI / 180)) - 1.3025) - 0.0015
            Else
                Return dblRollerDiameter * (0.8 * Math.Cos((18 - 56 / intNumberofTeeth) * (Math.PI / 180)) + 1.4 * Math.Cos((17 - 64 / intNumberofTeeth) * (Math.PI / 180)) - 1.3025) - 0.0015
            End If
        End Get
    End Property

    ''' <summary>
    ''' V is the sine partner of W: together they are the components of a length 1.4 × diameter at
    ''' an angle of 180°/N. With N = 20, sin 9° ≈ 0.156, giving V ≈ 0.219 roller diameters.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property V As Double
        Get
            If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 1.4 * (0.312 * Inch) * Math.Sin(Math.PI / intNumberofTeeth)
            Else
                Return 1.4 * dblRollerDiameter * Math.Sin(Math.PI / intNumberofTeeth)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the stored count only while the Chain_Number enum value is below 84. Any
    ''' value of 84 or above reports one strand, whatever was set. The setter always stores the
    ''' value, so changing back to a chain number below 84 brings the stored count back.
    ''' </summary>
    <Browsable(False)>
    Public Property intNumberOfStrands As Integer
        Get
            If Chain_Number < 84 Then
                Return m_intNumberOfStrands
            Else
                Return 1
            End If
        End Get
        Set(ByVal value As Integer)
            m_intNumberOfStrands = value
        End Set
    End Property

    ''' <summary>
    ''' First_10 caps the count at ten: 24 teeth give 10 and 8 teeth give 8. Maximum gives the full
    ''' tooth count, and any other setting gives 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property intTeethToPattern As Short
        Get
            If Teeth_To_Pattern = TeethToPattern.First_10 Then
                If intNumberofTeeth > 10 Then
                    Return 10
                Else
                    Return CShort(intNumberofTeeth)
                End If
            ElseIf Teeth_To_Pattern = TeethToPattern.Maximum Then
                Return CShort(intNumberofTeeth)
            Else
                Return 0
            End If
        End Get
    End Property

#Region " Sprocket Chain Number "
    Private Sub SetAllMateChainNumbers(objMe As Object)

        If AddingNewComponent Then Return

    End Sub

    Public Sub FindChildrenBeltChainMateUntilShaftMate(ByVal myObj As Object, ByVal myInstance As Short, ByRef colC As Collection)
    End Sub

    Public Sub FindParentBeltChainMateUntilOtherMate(ByVal objMe As Object, ByVal myInstance As Short, ByRef colC As Collection)
    End Sub
#End Region

    '******************************************************************************************
    'Routine:   RevolveSprocketDIN
    '******************************************************************************************
    Public Shared Sub RevolveSprocketDIN(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics,
                                              ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim i As Integer
        Dim dblX2, dblY2 As Double
        Dim dblExtractionDistance As Double
        Dim dblZ, dblBore As Double
        Dim myCutPen As Pen
        Dim dash6() As Single = {8, 4, 2, 4}
        Dim sngInch As Single
        Dim dblNS As Double
        Dim dblTemp As Double


        ' GDI+ measures DashPattern lengths in multiples of the pen width. With a one-pixel pen,
        ' {8, 4, 2, 4} is an 8-pixel dash, a 4-pixel gap, a 2-pixel dot and a 4-pixel gap.
        myCutPen = New Pen(myPen.Color, 1 / G.DpiX) 'Always one pixel width
        myCutPen.DashPattern = dash6

        dblX2 = 0.0#
        ' Strand positions are measured in local Z from −dblZ, which is half the total width, and
        ' every draw call then adds myAP.dblZ.
        dblZ = s.dblSprocketWidthTotal / 2
        dblY2 = s.OD / 2 - s.h1

        'Set up a temp Pen to use
        Dim myPen2 As Pen
        myPen2 = New Pen(myPen.Color, 1 / G.DpiX) 'Always one pixel width
        ' An alpha of 120 out of 255 draws the body outlines at about 47% opacity. The tooth cuts
        ' use the caller's full-strength myPen, so they stand out against the body.
        myPen2.Color = Color.FromArgb(120, myPen.Color)

        sngInch = s.Inch
        ' Y is negated once here and passed as the NS coordinate to every body call. The closing
        ' pitch line negates myAP.dblY inline instead.
        dblNS = -myAP.dblY

        ' Each strand is offset by K(intSeries) from the one before. A total width of 30 and
        ' a series of 20 give dblZ = 15, so strand 0 starts at -15 and strand 1 at 5.
        For i = 0 To s.Number_of_Strands - 1
            'Calulate ExtractionDistance from Origin
            dblExtractionDistance = s(s.intSeries) * i 'Chain feed direction

            'Outside attachment point Diameter
            dblBore = 0!

            ' Only the first strand's near face is drawn as a ring face with the near-side shading
            ' option. Later strands get just an outline circle at OD − 2·h1, so the faces between
            ' strands are never shaded.
            If i = 0 Then
                DrawRingFace3dRev2(G, myPen2, dblBore, s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + dblExtractionDistance, -dblZ + dblExtractionDistance, True, 0, 0, myAP.dblX, dblNS, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, objOptions.Shaded_Display_Near_Side)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, dblNS, myAP.dblZ - dblZ + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            End If
            'Outer Sprocket Bore
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.g + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            ' The three edge segments trace the strand's profile. The first widens from OD − 2·h1
            ' at the strand start to OD at offset g. The second holds OD from g to
            ' dblSprocketWidth − g. The third narrows back to OD − 2·h1 at the far face.
            DrawCylinderEdgesRev2(G, myPen2, "Z", s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + dblExtractionDistance, s.OD, 0.0#, 0.0#, -dblZ + s.g + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, 0, sngEW, sngNS, Scale / sngInch)

            'Outer Sprocket Bore to ID of Sprocket
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            DrawCylinderEdgesRev2(G, myPen2, "Z", s.OD, 0.0#, 0.0#, -dblZ + s.g + dblExtractionDistance, s.OD, 0.0#, 0.0#, -dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, 0, sngEW, sngNS, Scale / sngInch)

            'Draw ID Face of Sprocket
            dblBore = 0

            ' This mirrors the first-strand case: only the last strand's far face becomes a shaded
            ' ring face.
            If i = s.intNumberOfStrands - 1 Then
                DrawRingFace3dRev2(G, myPen2, dblBore, s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + s.dblSprocketWidth + dblExtractionDistance, -dblZ + s.dblSprocketWidth + dblExtractionDistance, False, 0, 0, myAP.dblX, dblNS, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, objOptions.Shaded_Display_Near_Side)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            End If

            'Outer Sprocket Bore to ID of Sprocket
            DrawCylinderEdgesRev2(G, myPen2, "Z", s.OD, 0.0#, 0.0#, -dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance, s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + s.dblSprocketWidth + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, 0, sngEW, sngNS, Scale / sngInch)


            ' Every strand except the last gets a hub of diameter MHD. It fills the gap from this
            ' strand's far face to the next strand's start at s(s.intSeries). DrawCylinderEdges
            ' takes ± half the gap about the gap centre. Example: spacing 20 and width 12 give a
            ' gap of 8, centred 16 past the strand start, spanning ±4.
            If i <> s.intNumberOfStrands - 1 Then
                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)

                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s(s.intSeries) + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
                DrawCylinderEdges(G, myPen2, "Z", s.MHD, (s(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s(s.intSeries) - s.dblSprocketWidth) / 2,
                               myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + (s(s.intSeries) - s.dblSprocketWidth) / 2 + dblExtractionDistance, 0, sngEW, sngNS, Scale / sngInch)
            End If

#If LOD = False Then
            ' The tooth profile is drawn at the strand's mid-width, and only when LOD is False.
            ' Scale is divided by Inch just as it is for the body calls.
            s.DrawToothCutDIN(G, s, myPen, sngEW, sngNS, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth / 2 + dblExtractionDistance, Rotation, Scale / sngInch)
#End If

        Next i

        If s.intNumberOfStrands > 1 Then dblTemp = s(s.intSeries) * (s.intNumberOfStrands - 1) Else dblTemp = 0

        'Draw Pitch Lines
        DrawLine3dRev2(G, myCutPen, 0, 0, -dblZ / 0.8, 0, 0, dblZ / 0.8, 0.0!, 0.0!, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0.0!, Scale / sngInch, 1)

        ' Both pens are created in this routine, so they are disposed here. myPen belongs to the
        ' caller and is left open.
        myCutPen.Dispose()
        myPen2.Dispose()
    End Sub
    ''' <summary>
    ''' Builds one tooth space in a local frame, where column 1 of dblArray is the radial coordinate
    ''' and column 2 the lateral X, then repeats it N times around the axis. Row 1 is the centre of
    ''' the P_Bar arc at root radius + P_Bar. Row 2 is the root point, row 3 the end of the P_Bar
    ''' arc, row 4 the centre of the R_Bar arc, and row 5 that arc's end on the OD/2 circle.
    ''' </summary>
    Private Sub DrawToothCutDIN(ByVal g As Graphics, ByVal S As Sprocket, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single,
                                   ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim dx, dy As Single
        Dim d, a As Double
        Dim r As Single
        Dim Angle As Single
        Dim HalfGrooveAngle, P_Bar, AnglePitchPoints, R_Bar As Single
        Dim ToothRotation As Single
        Dim dblArray(5, 2) As Double
        Dim i As Short

        'These are constants used in the V draft code
        P_Bar = 0.505 * S.dblRollerDiameter
        ' R_Bar grows with the tooth count. For N = 20, R_Bar = 0.12 × 22 = 2.64 roller diameters,
        ' against P_Bar = 0.505.
        R_Bar = 0.12 * S.dblRollerDiameter * (S.intNumberofTeeth + 2)

        ' Angle is in degrees. Half of it, converted to radians, is the direction from row 1 to
        ' row 4. N = 20 gives 135.5° and a half-angle of 67.75°.
        Angle = 140 - 90 / S.intNumberofTeeth
        AnglePitchPoints = Angle / 2 * (Math.PI / 180)

        ' Row 4 lies P_Bar + R_Bar from row 1 along that direction, so its distance from row 1
        ' equals the sum of the two arc radii.
        dblArray(4, 2) = (P_Bar + R_Bar) * Math.Sin(AnglePitchPoints) 'X Value
        dblArray(4, 1) = S.dblSprocketRootDiameter / 2 + P_Bar - (P_Bar + R_Bar) * Math.Cos(AnglePitchPoints) 'R

        d = dblArray(4, 1)
        a = Math.Tan(Math.PI / S.intNumberofTeeth) * d

        ' r is the distance of row 4 from the sprocket axis. ObliqueTriangleSolveA receives the
        ' triangle with sides R_Bar, OD/2 and r. Its result is subtracted from row 4's angle off
        ' the radial axis, and the new angle places row 5 exactly on radius OD/2.
        r = Math.Sqrt(Math.Pow(dblArray(4, 2), 2) + Math.Pow(dblArray(4, 1), 2))
        HalfGrooveAngle = ObliqueTriangleSolveA(R_Bar, S.OD / 2, r)


        'Get  Angle of leg of triangle 
        Angle = Math.Atan(dblArray(4, 2) / dblArray(4, 1))
        'Get  angle of reference line of triangle
        'Difference = Angle of standard triangle - Half Groove Angle
        Angle = Angle - HalfGrooveAngle

        'Get projections of vector with magnatude of R and angle of (Angle)
        dx = Math.Sin(Angle) * S.OD / 2
        dy = Math.Cos(Angle) * S.OD / 2


        Angle = 140 - 90 / S.intNumberofTeeth

        dblArray(1, 2) = 0.0#
        dblArray(1, 1) = S.dblSprocketRootDiameter / 2 + P_Bar
        dblArray(2, 2) = 0.0#
        dblArray(2, 1) = S.dblSprocketRootDiameter / 2
        ' Row 3 is P_Bar from row 1 along the same line as row 4, so it is also R_Bar from row 4.
        ' The P_Bar and R_Bar arcs therefore meet tangentially there.
        dblArray(3, 2) = P_Bar * Math.Sin(AnglePitchPoints)
        dblArray(3, 1) = S.dblSprocketRootDiameter / 2 + P_Bar - P_Bar * Math.Cos(AnglePitchPoints)

        dblArray(5, 2) = dx
        dblArray(5, 1) = dy

#If LoD = False Then
        ' ToothRotation spaces the N tooth spaces 2π/N apart and adds Rotation in radians, then
        ' converts the total to degrees for the draw call. Each space is three arcs: the R_Bar arc
        ' from row 3 to row 5 about row 4, the P_Bar arc from row 3 to its mirror about row 1, and
        ' the mirrored R_Bar arc with X negated and a final flag of −1.
        For i = 0 To S.intNumberofTeeth - 1
            ToothRotation = 2 * Math.PI / S.intNumberofTeeth * i + Rotation

            DrawArc3dByCSE(g, myPen, "Z", dblArray(3, 1), dblArray(3, 2), dblArray(5, 1), dblArray(5, 2),
                           dblArray(4, 1), dblArray(4, 2), x, y, z, sngEW, sngNS, ToothRotation / (Math.PI / 180), S.intNumberofTeeth, Scale, 1)
            DrawArc3dByCSE(g, myPen, "Z", dblArray(3, 1), dblArray(3, 2), dblArray(3, 1), -dblArray(3, 2),
                           dblArray(1, 1), dblArray(1, 2), x, y, z, sngEW, sngNS, ToothRotation / (Math.PI / 180), S.intNumberofTeeth, Scale, 1)
            DrawArc3dByCSE(g, myPen, "Z", dblArray(3, 1), -dblArray(3, 2), dblArray(5, 1), -dblArray(5, 2),
                           dblArray(4, 1), -dblArray(4, 2), x, y, z, sngEW, sngNS, ToothRotation / (Math.PI / 180), S.intNumberofTeeth, Scale, -1)

        Next i


#End If
    End Sub
    ''' <summary>
    ''' Draws the same strand stack as RevolveSprocketDIN, but with DrawCylinderEdges instead of the
    ''' Rev2 variant. The tooth cut goes to DrawToothCutANSI, which also receives myAP and
    ''' myInstance, and DrawPitchLines spans myAP.dblZ ± dblZ.
    ''' </summary>
    Public Shared Sub RevolveSprocketANSI(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics,
                                              ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim i As Integer
        Dim dblX2, dblY2 As Double
        Dim dblExtractionDistance As Double
        Dim dblZ, dblBore As Double
        Dim myCutPen As Pen
        Dim dash6() As Single = {8, 4, 2, 4}
        Dim sngInch As Single
        Dim dblNS As Double
        Dim dblTemp As Double
        Dim dblTemp2 As Double

        myCutPen = New Pen(myPen.Color, 1 / G.DpiX) 'Always one pixel width
        myCutPen.DashPattern = dash6

        sngInch = s.Inch
        dblNS = -myAP.dblY

        dblZ = s.dblSprocketWidthTotal / 2
        dblExtractionDistance = 0.0#
        dblY2 = s.OD / 2 - s.h1
        dblTemp2 = s.dblChainPitch * 0.04

        'Set up a temp Pen to use
        Dim myPen2 As Pen
        myPen2 = New Pen(myPen.Color, 1 / G.DpiX) 'Always one pixel width
        myPen2.Color = Color.FromArgb(120, myPen.Color)

        ' The strand count comes from intNumberOfStrands, so chain numbers of 84 or above always
        ' draw a single strand.
        For i = 0 To s.intNumberOfStrands - 1
            'Calulate ExtractionDistance from Origin
            dblX2 = -(dblExtractionDistance + s(s.intSeries))
            ' When the loop ends, dblExtractionDistance still holds the last strand's offset. The
            ' thickness written after the loop depends on it.
            dblExtractionDistance = s(s.intSeries) * i 'Chain feed direction

            'Outside attachment point Diameter
            dblBore = 0.0#

            If i = 0 Then
                DrawRingFace3dRev2(G, myPen2, dblBore, s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + dblExtractionDistance, -dblZ + dblExtractionDistance, True, 0, 0, myAP.dblX, dblNS, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, objOptions.Shaded_Display_Near_Side)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, dblNS, myAP.dblZ - dblZ + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            End If
            'Outer Sprocket Bore
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.g + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            DrawCylinderEdges(G, myPen2, "Z", s.OD - s.h1 * 2, -dblZ + dblExtractionDistance, s.OD, -dblZ + s.g + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, sngEW, sngNS, Scale / sngInch)

            'Outer Sprocket Bore to ID of Sprocket
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            DrawCylinderEdges(G, myPen2, "Z", s.OD, -dblZ + s.g + dblExtractionDistance, s.OD, -dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, sngEW, sngNS, Scale / sngInch)

            'Draw ID Face of Sprocket
            dblBore = 0.0#

            If i = s.intNumberOfStrands - 1 Then
                DrawRingFace3dRev2(G, myPen2, dblBore, s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + s.dblSprocketWidth + dblExtractionDistance, -dblZ + s.dblSprocketWidth + dblExtractionDistance, False, 0, 0, myAP.dblX, dblNS, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, objOptions.Shaded_Display_Near_Side)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            End If

            'Outer Sprocket Bore to ID of Sprocket
            DrawCylinderEdges(G, myPen2, "Z", s.OD, -dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance, s.OD - s.h1 * 2, -dblZ + s.dblSprocketWidth + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, sngEW, sngNS, Scale / sngInch)


            If i <> s.intNumberOfStrands - 1 Then
                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)

                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s(s.intSeries) + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
                DrawCylinderEdges(G, myPen2, "Z", s.MHD, (s(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s(s.intSeries) - s.dblSprocketWidth) / 2,
                               myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + (s(s.intSeries) - s.dblSprocketWidth) / 2 + dblExtractionDistance, 0, sngEW, sngNS, Scale / sngInch)
            End If


            s.DrawToothCutANSI(G, s, myAP, myInstance, myPen, sngEW, sngNS, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth / 2 + dblExtractionDistance, Rotation, Scale / sngInch)
        Next i

        'Draw Pitch Lines
        DrawPitchLines(G, myCutPen, s.dblPitchDiameter, myAP.dblZ - dblZ, myAP.dblZ + dblZ,
                       sngEW, sngNS, myAP.dblX, dblNS, 0.0, 0.0, HelixDirection.Left_Hand, s.intNumberofTeeth, Rotation, False, False, Scale / sngInch)

        ' Written after drawing as half the total width plus the last strand's offset. Total width
        ' 30, spacing 20 and two strands give 15 + 20 = 35; a single strand gives just dblZ.
        ' dblCutDepth takes the same value.
        s.dblSprocketThickness = dblZ + dblExtractionDistance
        s.dblCutDepth = s.dblSprocketThickness

#If LOD = False Then
        If s.intNumberOfStrands > 1 Then dblTemp = s(s.intSeries) * (s.intNumberOfStrands - 1) Else dblTemp = 0

        'Draw Pitch Lines
        DrawLine3dRev2(G, myCutPen, 0, 0, -dblZ / 0.8, 0, 0, dblZ / 0.8, 0.0!, 0.0!, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0.0!, Scale / sngInch, 1)
#End If
        myCutPen.Dispose()
        myPen2.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the same strand stack as RevolveSprocketANSI, but the tooth cut comes from
    ''' DrawToothCutCycloidalTangential. That call receives myAP.sngMateCompensateAngle as its angle
    ''' and Scale itself rather than Scale / sngInch, with no per-strand Z. Rotation is used only by
    ''' the pitch lines.
    ''' </summary>
    Public Shared Sub RevolveSprocketCycloidalTangential(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics,
                                                         ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim i As Integer
        Dim dblX2, dblY2 As Double
        Dim dblExtractionDistance As Double
        Dim dblZ, dblBore As Double
        Dim myCutPen As Pen
        Dim dash6() As Single = {8, 4, 2, 4}
        Dim sngInch As Single
        Dim dblNS As Double
        Dim dblTemp As Double
        Dim dblTemp2 As Double

        myCutPen = New Pen(myPen.Color, 1 / G.DpiX) 'Always one pixel width
        myCutPen.DashPattern = dash6

        sngInch = s.Inch
        dblNS = -myAP.dblY

        dblZ = s.dblSprocketWidthTotal / 2
        dblExtractionDistance = 0.0#
        dblY2 = s.OD / 2 - s.h1
        dblTemp2 = s.dblChainPitch * 0.04

        'Set up a temp Pen to use
        Dim myPen2 As Pen
        myPen2 = New Pen(myPen.Color, 1 / G.DpiX) 'Always one pixel width
        myPen2.Color = Color.FromArgb(120, myPen.Color)

        For i = 0 To s.intNumberOfStrands - 1
            'Calulate ExtractionDistance from Origin
            dblX2 = -(dblExtractionDistance + s(s.intSeries))
            dblExtractionDistance = s(s.intSeries) * i 'Chain feed direction

            'Outside attachment point Diameter
            dblBore = 0.0#

            If i = 0 Then
                DrawRingFace3dRev2(G, myPen2, dblBore, s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + dblExtractionDistance, -dblZ + dblExtractionDistance, True, 0, 0, myAP.dblX, dblNS, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, objOptions.Shaded_Display_Near_Side)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, dblNS, myAP.dblZ - dblZ + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            End If
            'Outer Sprocket Bore
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.g + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            DrawCylinderEdges(G, myPen2, "Z", s.OD - s.h1 * 2, -dblZ + dblExtractionDistance, s.OD, -dblZ + s.g + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, sngEW, sngNS, Scale / sngInch)

            'Outer Sprocket Bore to ID of Sprocket
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            DrawCylinderEdges(G, myPen2, "Z", s.OD, -dblZ + s.g + dblExtractionDistance, s.OD, -dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, sngEW, sngNS, Scale / sngInch)

            'Draw ID Face of Sprocket
            dblBore = 0.0#

            If i = s.intNumberOfStrands - 1 Then
                DrawRingFace3dRev2(G, myPen2, dblBore, s.OD - s.h1 * 2, 0.0#, 0.0#, -dblZ + s.dblSprocketWidth + dblExtractionDistance, -dblZ + s.dblSprocketWidth + dblExtractionDistance, False, 0, 0, myAP.dblX, dblNS, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, objOptions.Shaded_Display_Near_Side)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
            End If

            'Outer Sprocket Bore to ID of Sprocket
            DrawCylinderEdges(G, myPen2, "Z", s.OD, -dblZ + s.dblSprocketWidth - s.g + dblExtractionDistance, s.OD - s.h1 * 2, -dblZ + s.dblSprocketWidth + dblExtractionDistance,
                               myAP.dblX, dblNS, myAP.dblZ, 0!, sngEW, sngNS, Scale / sngInch)


#If LOD = False Then
            ' With LOD False, the MHD hubs between strands are drawn. Otherwise a single OD
            ' cylinder from g to dblSprocketWidth − g is drawn at the part origin, without the
            ' strand offset.
            If i <> s.intNumberOfStrands - 1 Then
                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)

                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, dblNS, myAP.dblZ - dblZ + s(s.intSeries) + dblExtractionDistance, 0.0#, sngEW, sngNS, 60, Scale / sngInch, 0.25!, False, 0)
                DrawCylinderEdges(G, myPen2, "Z", s.MHD, (s(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s(s.intSeries) - s.dblSprocketWidth) / 2,
                               myAP.dblX, dblNS, myAP.dblZ - dblZ + s.dblSprocketWidth + (s(s.intSeries) - s.dblSprocketWidth) / 2 + dblExtractionDistance, 0, sngEW, sngNS, Scale / sngInch)
            End If

#Else
            'Outer Sprocket Bore to ID of Sprocket
            DrawCylinderEdges(G, myPen2, "Z", s.OD, s.g, s.OD, s.dblSprocketWidth - s.g, myAP.dblX, dblNS, myAP.dblZ, 0!, sngEW, sngNS, Scale / sngInch)
#End If

            s.DrawToothCutCycloidalTangential(s, myAP, 999, G, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)

        Next i

        'Draw Pitch Lines
        DrawPitchLines(G, myCutPen, s.dblPitchDiameter, myAP.dblZ - dblZ, myAP.dblZ + dblZ,
                       sngEW, sngNS, myAP.dblX, dblNS, 0.0, 0.0, HelixDirection.Left_Hand, s.intNumberofTeeth, Rotation, False, False, Scale / sngInch)

        ' This follows the same thickness rule as RevolveSprocketANSI. It must stay after the
        ' loop, because it reads the final strand offset.
        s.dblSprocketThickness = dblZ + dblExtractionDistance
        s.dblCutDepth = s.dblSprocketThickness

#If LOD = False Then
        If s.intNumberOfStrands > 1 Then dblTemp = s(s.intSeries) * (s.intNumberOfStrands - 1) Else dblTemp = 0

        'Draw Pitch Lines
        DrawLine3dRev2(G, myCutPen, 0, 0, -dblZ / 0.8, 0, 0, dblZ / 0.8, 0.0!, 0.0!, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0.0!, Scale / sngInch, 1)

#End If
        myCutPen.Dispose()
        myPen2.Dispose()
    End Sub
End Class
