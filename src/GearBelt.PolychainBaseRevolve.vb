' Generates tooth-profile point tables for two belt pitches and draws a rough tooth outline and
' the revolved pulley body as wireframe-style 3D views. The two point-table methods choose
' constants by pitch and tooth count, build the right half of a tooth from offset tables, mirror
' it into the left half, and return the 23-row array through the ByRef argument. The two shared
' drawing methods take a GearBelt, an AssyPosition, a Graphics, a pen, two view angles, a rotation
' and a scale. Both negate the assembly Y and divide Scale by the belt's Inch before handing all
' projection work to DrawRoutines. Besides GB, the point-table methods also read dblBlankOD and
' Inch from the instance they are called on.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class GearBelt
    Inherits HubBore

#Region "Gates Polychain GT Tooth Designs"
    ''' <summary>
    ''' Fills myArray with a 23x2 outline for one tooth gap: column 0 is X and column 1 is Y, with X
    ''' mirrored about zero. If the tooth count is below the pitch's minimum, the method returns
    ''' before assigning, so the caller's array is left unchanged.
    ''' </summary>
    Public Sub GetTypeG_ToothPoints(ByVal GB As GearBelt, ByRef myArray As Double(,))
        ' Belt properties and dimensions
        Dim A, B As Double
        Dim APO, CL, DL, AR, BR, RS As Double
        ' alpha also acts as the X shift that puts row 11 on the Y axis, because row 11's table
        ' offset is exactly -alpha.
        Dim alpha As Double
        ' Target Points
        Dim RF As Double
        ' Rows 0–11 come from the pitch table and rows 12–22 are mirrored copies of rows 10 down
        ' to 0.
        Dim Pts(22, 1) As Double
        ' Intermediate variables
        Dim D As Double
        Dim DM As Double
        Dim INC As Double
        ' Routine counters
        Dim I, NC As Int16
        ' Axis offset constant
        Dim P As Double = 4


        ' If Belt_Pitch matches neither case, every constant stays zero, D equals DM, and the
        ' array is returned with every entry zero.
        Select Case GB.Belt_Pitch
            Case Is = BeltPitch.Gates_PolyChain_GT_8mm
                Select Case GB.intNumberOfTeeth
                    ' The 8 mm profile needs at least 22 teeth, and smaller counts return without
                    ' touching myArray.
                    Case Is < 22
                        Exit Sub

                    Case Is <= 89
                        A = 3.43
                        B = 1.0
                        CL = 0.11
                        DL = 1.75
                        AR = 2.61
                        BR = 0.84767
                        RF = 0.83
                        APO = 22
                        RS = 1.575
                        alpha = 3.45606
                    ' At 90 teeth or more, RF grows from 0.83 to 0.95, which shrinks DM. The fixed
                    ' 8 mm coordinates below do not use DM.
                    Case Else
                        A = 3.47
                        B = 0.92
                        CL = 0.0
                        DL = 1.75
                        AR = 2.61
                        BR = 0.84767
                        RF = 0.95
                        APO = 22
                        RS = 1.575
                        alpha = 3.45606
                End Select

            ' The 14 mm profile accepts 8 teeth or more and uses one constant set for all of them.
            Case Is = BeltPitch.Gates_PolyChain_GT_14mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 8
                        Exit Sub

                    Case Else
                        A = 6.04
                        B = 1.64
                        CL = 0.0
                        DL = 3.21
                        AR = 4.93
                        BR = 0.4799
                        RF = 1.6
                        APO = 32
                        RS = 1.575
                        alpha = 6.21378

                End Select
        End Select
        ' Turns the blank OD into a radius in millimetres less RF. For example, a blank OD of 4
        ' with Inch 1 and RF 1.6 gives 4*25.4/1/2 - 1.6 = 49.2.
        DM = dblBlankOD * 25.4 / Inch / 2 - RF
        ' D is the Y at which the vertical line X = alpha meets a circle of radius DM. With DM
        ' 49.2 and alpha 6.21378, D = sqrt(2420.64 - 38.611) ≈ 48.806. If alpha exceeds DM,
        ' Math.Sqrt returns NaN, and every table point built on D becomes NaN.
        D = Math.Sqrt(DM ^ 2 - alpha ^ 2)

        ' Table offsets are in millimetres, and dividing by INC multiplies them by GB.Inch/25.4 to
        ' get drawing units.
        INC = 25.4 / GB.Inch

        Select Case GB.Belt_Pitch
            Case Is = BeltPitch.Gates_PolyChain_GT_8mm

                ' The 8 mm coordinates are fixed numbers measured from X = 3.558. They are divided
                ' by 1, so they are neither placed relative to D nor scaled by INC.
                Pts(0, 0) = (3.558 + 0) / 1
                Pts(0, 1) = (0.0) / 1

                Pts(1, 0) = (3.558 + -0.518) / 1
                Pts(1, 1) = (0.0 + 0.164) / 1

                Pts(2, 0) = (3.558 + -0.807) / 1
                Pts(2, 1) = (0.0 + 0.512) / 1

                Pts(3, 0) = (3.558 + -0.941) / 1
                Pts(3, 1) = (0.0 + 0.873) / 1

                Pts(4, 0) = (3.558 + -1.213) / 1
                Pts(4, 1) = (0.0 + 1.724) / 1

                Pts(5, 0) = (3.558 + -1.58) / 1
                Pts(5, 1) = (0.0 + 2.495) / 1

                Pts(6, 0) = (3.558 + -1.999) / 1
                Pts(6, 1) = (0.0 + 3.056) / 1

                Pts(7, 0) = (3.558 + -2.377) / 1
                Pts(7, 1) = (0.0 + 3.359) / 1

                Pts(8, 0) = (3.558 + -2.607) / 1
                Pts(8, 1) = (0.0 + 3.452) / 1

            Case Is = BeltPitch.Gates_PolyChain_GT_14mm

                ' Each 14 mm point is a millimetre offset from the anchor (alpha, D), so the
                ' profile follows the blank diameter, and the result is then scaled by INC.
                Pts(0, 0) = (alpha + 0.25891) / INC
                Pts(0, 1) = (D + 1.57783) / INC
                Pts(1, 0) = (alpha + -0.31117) / INC
                Pts(1, 1) = (D + 1.56945) / INC
                Pts(2, 0) = (alpha + -0.82918) / INC
                Pts(2, 1) = (D + 1.36838) / INC
                Pts(3, 0) = (alpha + -1.24719) / INC
                Pts(3, 1) = (D + 1.00226) / INC
                Pts(4, 0) = (alpha + -1.51477) / INC
                Pts(4, 1) = (D + 0.51525) / INC
                Pts(5, 0) = (alpha + -1.97378) / INC
                Pts(5, 1) = (D + -0.72942) / INC
                Pts(6, 0) = (alpha + -2.57378) / INC
                Pts(6, 1) = (D + -2.05394) / INC
                Pts(7, 0) = (alpha + -3.17378) / INC
                Pts(7, 1) = (D + -3.03294) / INC
                Pts(8, 0) = (alpha + -3.87011) / INC
                Pts(8, 1) = (D + -3.73569) / INC
                Pts(9, 0) = (alpha + -4.57378) / INC
                Pts(9, 1) = (D + -3.97354) / INC
                Pts(10, 0) = (alpha + -5.32788) / INC
                Pts(10, 1) = (D + -3.94547) / INC
                ' alpha - 6.21378 = 0, so this is the centre-line point, and the mirror loop does
                ' not copy it.
                Pts(11, 0) = (alpha + -6.21378) / INC
                Pts(11, 1) = (D + -3.93392) / INC

        End Select
        NC = 10
        For I = 12 To 22
            Pts(I, 0) = -Pts(NC, 0)
            Pts(I, 1) = Pts(NC, 1)
            NC = NC - 1
        Next I

        ' Hands the local array to the caller by reference.
        myArray = Pts

    End Sub
    ''' <summary>
    ''' Same procedure as the type G method. It differs only in the 8 mm tooth-count limits and in
    ''' the 8 mm table, which, like the 14 mm table, is anchored at (alpha, D) and scaled by INC.
    ''' The 14 mm data is identical.
    ''' </summary>
    Public Sub GetTypeRToothPoints(ByVal GB As GearBelt, ByRef myArray As Double(,))
        ' Belt properties and dimensions
        Dim A, B As Double
        Dim APO, CL, DL, AR, BR, RS As Double
        Dim alpha As Double
        ' Target Points
        Dim RF As Double
        Dim Pts(22, 1) As Double
        ' Intermediate variables
        Dim D As Double
        Dim DM As Double
        Dim INC As Double
        ' Routine counters
        Dim I, NC As Int16
        ' Axis offset constant
        Dim P As Double = 4


        Select Case GB.Belt_Pitch
            Case Is = BeltPitch.Gates_PolyChain_GT_8mm
                Select Case GB.intNumberOfTeeth
                    ' The 8 mm type R profile accepts 8 teeth or more. Up to 37 teeth it uses B
                    ' 1.0, CL 0.11 and RF 0.83, and above that B 0.92, CL 0 and RF 0.95.
                    Case Is < 8
                        Exit Sub

                    Case Is <= 37
                        A = 3.47
                        B = 1.0
                        CL = 0.11
                        DL = 1.75
                        AR = 2.61
                        BR = 0.84767
                        RF = 0.83
                        APO = 22
                        RS = 1.575
                        alpha = 3.45606
                    Case Else
                        A = 3.47
                        B = 0.92
                        CL = 0.0
                        DL = 1.75
                        AR = 2.61
                        BR = 0.84767
                        RF = 0.95
                        APO = 22
                        RS = 1.575
                        alpha = 3.45606
                End Select

            Case Is = BeltPitch.Gates_PolyChain_GT_14mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 8
                        Exit Sub

                    Case Else
                        A = 6.04
                        B = 1.64
                        CL = 0.0
                        DL = 3.21
                        AR = 4.93
                        BR = 0.4799
                        RF = 1.6
                        APO = 32
                        RS = 1.575
                        alpha = 6.21378

                End Select
        End Select
        DM = dblBlankOD * 25.4 / Inch / 2 - RF
        D = Math.Sqrt(DM ^ 2 - alpha ^ 2)

        INC = 25.4 / GB.Inch

        Select Case GB.Belt_Pitch
            Case Is = BeltPitch.Gates_PolyChain_GT_8mm

                ' Offsets are millimetres relative to (alpha, D). They place the tooth tip near
                ' the blank radius less RF, and Y drops as X moves toward the axis.
                Pts(0, 0) = (alpha + 0.07845) / INC
                Pts(0, 1) = (D + 0.82628) / INC
                Pts(1, 0) = (alpha + -0.19887165) / INC
                Pts(1, 1) = (D + 0.80582) / INC
                Pts(2, 0) = (alpha + -0.42743474) / INC
                Pts(2, 1) = (D + 0.71148) / INC
                Pts(3, 0) = (alpha + -0.64683183) / INC
                Pts(3, 1) = (D + 0.5201) / INC
                Pts(4, 0) = (alpha + -0.78606) / INC
                Pts(4, 1) = (D + 0.26647) / INC
                Pts(5, 0) = (alpha + -1.08606) / INC
                Pts(5, 1) = (D + -0.5473) / INC
                Pts(6, 0) = (alpha + -1.53606) / INC
                Pts(6, 1) = (D + -1.48185) / INC
                Pts(7, 0) = (alpha + -2.03606) / INC
                Pts(7, 1) = (D + -2.11762) / INC
                Pts(8, 0) = (alpha + -2.28606) / INC
                Pts(8, 1) = (D + -2.27654) / INC
                Pts(9, 0) = (alpha + -2.53606) / INC
                Pts(9, 1) = (D + -2.32952) / INC
                Pts(10, 0) = (alpha + -3.0) / INC
                Pts(10, 1) = (D + -2.31501) / INC
                ' -3.45606 cancels alpha, which puts row 11 at X = 0 for the mirror that follows.
                Pts(11, 0) = (alpha + -3.45606) / INC
                Pts(11, 1) = (D + -2.31028) / INC

            Case Is = BeltPitch.Gates_PolyChain_GT_14mm

                Pts(0, 0) = (alpha + 0.25891) / INC
                Pts(0, 1) = (D + 1.57783) / INC
                Pts(1, 0) = (alpha + -0.31117) / INC
                Pts(1, 1) = (D + 1.56945) / INC
                Pts(2, 0) = (alpha + -0.82918) / INC
                Pts(2, 1) = (D + 1.36838) / INC
                Pts(3, 0) = (alpha + -1.24719) / INC
                Pts(3, 1) = (D + 1.00226) / INC
                Pts(4, 0) = (alpha + -1.51477) / INC
                Pts(4, 1) = (D + 0.51525) / INC
                Pts(5, 0) = (alpha + -1.97378) / INC
                Pts(5, 1) = (D + -0.72942) / INC
                Pts(6, 0) = (alpha + -2.57378) / INC
                Pts(6, 1) = (D + -2.05394) / INC
                Pts(7, 0) = (alpha + -3.17378) / INC
                Pts(7, 1) = (D + -3.03294) / INC
                Pts(8, 0) = (alpha + -3.87011) / INC
                Pts(8, 1) = (D + -3.73569) / INC
                Pts(9, 0) = (alpha + -4.57378) / INC
                Pts(9, 1) = (D + -3.97354) / INC
                Pts(10, 0) = (alpha + -5.32788) / INC
                Pts(10, 1) = (D + -3.94547) / INC
                Pts(11, 0) = (alpha + -6.21378) / INC
                Pts(11, 1) = (D + -3.93392) / INC
        End Select
        ' Mirrors rows 10 to 0 into rows 12 to 22 with X negated, the same way as in the type G
        ' method.
        NC = 10
        For I = 12 To 22
            Pts(I, 0) = -Pts(NC, 0)
            Pts(I, 1) = Pts(NC, 1)
            NC = NC - 1
        Next I

        myArray = Pts

    End Sub


#End Region

#Region "High Thrust Synchronous Belt Design"
    ''' <summary>
    ''' Draws every notch of a high-thrust pulley as four arcs: a land along the blank circle, a
    ''' right fillet, a round notch bottom and a left fillet. One notch is built around the Y axis
    ''' and then repeated at each tooth angle plus Rotation.
    ''' </summary>
    Public Shared Sub DrawToothHTSRough(ByVal GB As GearBelt, ByVal myAP As AssyPosition, _
                                     ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, _
                                     ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)

        Dim sngRadBlank As Double
        Dim sngNotchMove As Double, sngAngle As Double, sngRadBottom As Double
        Dim sngNotchHalfWid As Double, sngNotchLenOut As Double, sngNotchLenIN As Double
        Dim Pts(7, 1) As Double
        Dim sngBelt As Single
        Dim I As Short
        Dim sngIntervalAngle As Double
        Dim NY As Double

        ' The belt's Inch divides Scale in every arc call below.
        sngBelt = GB.Inch

        ' Y is negated before being passed to the drawing routines, as in DrawBaseRevolve.
        NY = -myAP.dblY


        'Belt final notches
        sngNotchLenIN = 0.3 * GB.dblHTSPitch  'Length of Notch
        sngRadBlank = GB.dblBlankOD / 2    'Blank radius
        ' The notch bottom lies below the blank radius by the pitch-to-OD distance plus the notch
        ' length.
        sngRadBottom = sngRadBlank - GB.dblPitchToOD - sngNotchLenIN


        ' Solves for the fillet radius m. A circle of radius m centred at (L+m, Rb) passes through
        ' (L, Rb) and touches the blank circle from inside. For example, R = 2, Rb = 1.8 and L =
        ' 0.15 give m = (3.24 - 4 + 0.0225)/(-4.3) ≈ 0.1715, and the centre then lies 1.8285 = R -
        ' m from the origin.
        sngNotchMove = (sngRadBottom ^ 2 - sngRadBlank ^ 2 + sngNotchLenIN ^ 2) / (-2 * sngRadBlank - 2 * sngNotchLenIN)
        ' This is the polar angle, from the Y axis, of the fillet centre. The tangency point with
        ' the blank circle lies on that same ray.
        sngAngle = Math.Atan((sngNotchLenIN + sngNotchMove) / sngRadBottom)

        ' This is the tangency point on the blank circle, where the fillet meets the land.
        sngNotchLenOut = Math.Sin(sngAngle) * sngRadBlank
        sngNotchHalfWid = Math.Cos(sngAngle) * sngRadBlank


        ' Row 0 is the right fillet centre, row 1 the tangency point, row 2 the fillet's end on
        ' the notch floor, and row 3 the centre of the notch-bottom arc. Rows 4 to 6 mirror rows
        ' 0, 2 and 1 for the left fillet.
        Pts(0, 0) = sngNotchLenIN + sngNotchMove
        Pts(0, 1) = sngRadBottom
        Pts(1, 0) = sngNotchLenOut
        Pts(1, 1) = sngNotchHalfWid
        Pts(2, 0) = sngNotchLenIN
        Pts(2, 1) = sngRadBottom
        Pts(3, 0) = 0
        Pts(3, 1) = sngRadBottom
        Pts(4, 0) = -Pts(0, 0)
        Pts(4, 1) = Pts(0, 1)
        Pts(5, 0) = -Pts(2, 0)
        Pts(5, 1) = Pts(2, 1)
        Pts(6, 0) = -Pts(1, 0)
        Pts(6, 1) = Pts(1, 1)
        ' Row 7 starts as the left tangency point and is then rotated to the neighbouring notch.
        Pts(7, 0) = -Pts(1, 0)
        Pts(7, 1) = Pts(1, 1)

        ' The rotation by one tooth pitch lets the land arc run from the next notch's left
        ' tangency to this notch's right tangency.
        DrawRoutines.RotatePointDBL(Pts(7, 0), Pts(7, 1), 0, 0, CSng((2 * Math.PI) / GB.intNumberOfTeeth / PIOVER180))


        ' Each pass draws one notch and the land next to it, so N passes close the ring.
        For I = 0 To GB.intNumberOfTeeth - 1

            ' This is the tooth angle plus Rotation, each divided by PIOVER180. With 20 teeth, I =
            ' 5 gives π/2 before that division.
            sngIntervalAngle = ((2 * Math.PI) / GB.intNumberOfTeeth * I) / PIOVER180 + Rotation / PIOVER180

            ' The land arc is centred at the origin and follows the blank circle between the two
            ' tangency points.
            DrawRoutines.DrawArc3dByCSE(G, myPen, "Z", Pts(7, 0), Pts(7, 1), _
                      Pts(1, 0), Pts(1, 1), 0, 0, myAP.dblX, NY, myAP.dblZ, _
                      sngEW, sngNS, sngIntervalAngle, 8, Scale / sngBelt, 1)

            ' The right fillet runs from the tangency point down to the notch floor, around the
            ' centre in row 0.
            DrawRoutines.DrawArc3dByCSE(G, myPen, "Z", Pts(1, 0), Pts(1, 1), _
                      Pts(2, 0), Pts(2, 1), Pts(0, 0), Pts(0, 1), myAP.dblX, NY, myAP.dblZ, _
                      sngEW, sngNS, sngIntervalAngle, 8, Scale / sngBelt, 1)

            ' The notch bottom is a half circle of radius L around (0, Rb), from (L, Rb) to (-L,
            ' Rb). It is the only arc drawn with -1 as the last argument.
            DrawRoutines.DrawArc3dByCSE(G, myPen, "Z", Pts(2, 0), Pts(2, 1), _
                      -Pts(2, 0), Pts(2, 1), Pts(3, 0), Pts(3, 1), myAP.dblX, NY, myAP.dblZ, _
                      sngEW, sngNS, sngIntervalAngle, 8, Scale / sngBelt, -1)

            ' The left fillet uses the mirrored centre in row 4 and runs from the notch floor up
            ' to the left tangency point.
            DrawRoutines.DrawArc3dByCSE(G, myPen, "Z", Pts(5, 0), Pts(5, 1), _
                      Pts(6, 0), Pts(6, 1), Pts(4, 0), Pts(4, 1), myAP.dblX, NY, myAP.dblZ, _
                      sngEW, sngNS, sngIntervalAngle, 8, Scale / sngBelt, 1)

        Next I
    End Sub

#End Region

#Region "Base Shaft "

    ''' <summary>
    ''' Draws the pulley body by revolving a half profile around Z. Each Q row holds an axial offset
    ''' and a radial value. Ring faces are drawn between consecutive rows on the +Z and -Z sides,
    ''' then edge lines wherever two consecutive rows differ in Z, and finally a dashed pitch
    ''' circle.
    ''' </summary>
    Public Shared Sub DrawBaseRevolve(ByVal GB As GearBelt, _
                                  ByVal myAP As AssyPosition, ByVal G As Graphics, _
                                  ByVal myPen As Pen, ByVal sngEW As Single, _
                                  ByVal sngNS As Single, _
                                  ByVal Rotation As Single, _
                                  ByVal Scale As Single)

        ' The body pen is myPen's colour with alpha 120, and 1/DpiX makes it one device pixel
        ' wide.
        Dim XY As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)

        Dim I As Short
        Dim Inch As Single
        Dim NY As Double
        Dim DT As Pen


        Inch = GB.Inch
        NY = -myAP.dblY

        ' Each case declares its own Q, sized to that profile. A Flange_Creation value outside
        ' these cases draws only the pitch circle.
        Select Case GB.Flange_Creation
            Case FlangeCreation.Standard_Flange
                ' Profile from the bore out to the blank: hub face, flange inner face and inset,
                ' flange bend and tip, tooth face at the pitch diameter, blank OD, and back to Z =
                ' 0 at the blank OD.
                Dim Q(9, 1) As Double
                Q(0, 0) = 0
                Q(0, 1) = GB.dblBore(GB)
                Q(1, 0) = GB.dblPulleyWidth / 2
                Q(1, 1) = GB.dblShadingID1stSide(GB)
                Q(2, 0) = GB.dblPulleyWidth / 2
                Q(2, 1) = GB.dblFlangeID
                Q(3, 0) = GB.dblPulleyWidth / 2 - GB.dblFlangeInset
                Q(3, 1) = GB.dblFlangeID
                Q(4, 0) = GB.dblPulleyWidth / 2 - GB.dblFlangeInset
                Q(4, 1) = GB.dblFlangeDiaAtOutsideBend
                Q(5, 0) = GB.dblFlangeTipAtOutside
                Q(5, 1) = GB.dblFlangeTipDiaAtOutside
                Q(6, 0) = GB.dblFlangeTipAtOD
                Q(6, 1) = GB.dblFlangeOD
                Q(7, 0) = GB.dblToothWidth / 2
                Q(7, 1) = GB.dblPitchDiameter
                Q(8, 0) = GB.dblToothWidth / 2
                Q(8, 1) = GB.dblBlankOD
                Q(9, 0) = 0
                Q(9, 1) = GB.dblBlankOD

                ' The +Z faces cover row pairs 1–2 through 7–8. Only pairs that start at rows 1 to
                ' 5 get the near-side shading option, and the tooth-side pairs are drawn unshaded.
                For I = 1 To 7
                    If I > 0 And I < 6 Then
                        DrawRoutines.DrawRingFace3dOLD(G, XY, _
                        Q(I, 1), Q(I + 1, 1), myAP.dblX, NY, _
                        myAP.dblZ + Q(I, 0), myAP.dblZ + Q(I + 1, 0), _
                        False, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

                    Else
                        DrawRoutines.DrawRingFace3dOLD(G, XY, _
                        Q(I, 1), Q(I + 1, 1), myAP.dblX, NY, _
                        myAP.dblZ + Q(I, 0), myAP.dblZ + Q(I + 1, 0), _
                        False, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, False)

                    End If

                Next I


                ' The -Z side uses its own shading diameter. The edge loops never read Q(1,1),
                ' because rows 1 and 2 share the same Z and that pair is skipped.
                Q(1, 1) = GB.dblShadingID2ndSide(GB)

                ' Mirror of the +Z loop with Z negated and the flag set to True. Pairs that end at
                ' rows 7 and 8 are unshaded.
                For I = 8 To 2 Step -1
                    If I > 1 And I < 7 Then
                        DrawRoutines.DrawRingFace3dOLD(G, XY, _
                        Q(I - 1, 1), Q(I, 1), myAP.dblX, NY, _
                        myAP.dblZ - Q(I - 1, 0), myAP.dblZ - Q(I, 0), _
                        True, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                    Else
                        DrawRoutines.DrawRingFace3dOLD(G, XY, _
                       Q(I - 1, 1), Q(I, 1), myAP.dblX, NY, _
                       myAP.dblZ - Q(I - 1, 0), myAP.dblZ - Q(I, 0), _
                       True, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, False)
                    End If

                Next I

                ' Pairs with equal Z are flat annular faces and have no side edge. In this profile
                ' that skips rows 1–2, 3–4 and 7–8.
                For I = 1 To 8

                    If Q(I, 0) <> Q(I + 1, 0) Then
                        DrawRoutines.DrawCylinderEdgesRev2(G, XY, "Z", Q(I, 1), 0, 0, Q(I, 0), _
                         Q(I + 1, 1), 0, 0, Q(I + 1, 0), _
                         myAP.dblX, NY, myAP.dblZ, 0, 0, sngEW, sngNS, Scale / Inch)

                    End If
                Next I

                ' Walks the same pairs in reverse with negated Z to draw the -Z side edges.
                For I = 9 To 2 Step -1

                    If Q(I, 0) <> Q(I - 1, 0) Then
                        DrawRoutines.DrawCylinderEdgesRev2(G, XY, "Z", Q(I, 1), 0, 0, -Q(I, 0), _
                        Q(I - 1, 1), 0, 0, -Q(I - 1, 0), _
                        myAP.dblX, NY, myAP.dblZ, 0, 0, sngEW, sngNS, Scale / Inch)

                    End If
                Next I

            Case FlangeCreation.No_Flange
                ' A plain cylinder: bore and blank OD at Z = 0 and at half the pulley width.
                Dim Q(3, 1) As Double
                Q(0, 0) = 0
                Q(0, 1) = GB.dblBore(GB)
                Q(1, 0) = GB.dblPulleyWidth / 2
                Q(1, 1) = GB.dblBore(GB)
                Q(2, 0) = GB.dblPulleyWidth / 2
                Q(2, 1) = GB.dblBlankOD
                Q(3, 0) = 0
                Q(3, 1) = GB.dblBlankOD

                ' Pair 0–1 is the bore surface and pair 1–2 the end face.
                For I = 0 To 1
                    DrawRoutines.DrawRingFace3dOLD(G, XY, _
                Q(I, 1), Q(I + 1, 1), myAP.dblX, NY, _
                myAP.dblZ + Q(I, 0), myAP.dblZ + Q(I + 1, 0), _
                False, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                Next I


                For I = 2 To 1 Step -1
                    DrawRoutines.DrawRingFace3dOLD(G, XY, _
                Q(I, 1), Q(I - 1, 1), myAP.dblX, NY, _
                myAP.dblZ - Q(I, 0), myAP.dblZ - Q(I - 1, 0), _
                True, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                Next I

                ' Only pairs 0–1 and 2–3 change Z, so these are the bore and blank-OD cylinder
                ' lines. Pair 1–2 is the flat end.
                For I = 0 To 2

                    If Q(I, 0) <> Q(I + 1, 0) Then
                        DrawRoutines.DrawEdgesBetween2Circles(G, XY, "Z", Q(I, 1), _
                        myAP.dblX, NY, myAP.dblZ + Q(I, 0), _
                        Q(I + 1, 1), myAP.dblX, NY, _
                        myAP.dblZ + Q(I + 1, 0), 0, sngEW, sngNS, Scale / Inch)
                    End If
                Next I

                For I = 3 To 1 Step -1

                    If Q(I, 0) <> Q(I - 1, 0) Then
                        DrawRoutines.DrawEdgesBetween2Circles(G, XY, "Z", Q(I, 1), _
                        myAP.dblX, NY, myAP.dblZ - Q(I, 0), _
                        Q(I - 1, 1), myAP.dblX, NY, _
                        myAP.dblZ - Q(I - 1, 0), 0, sngEW, sngNS, Scale / Inch)
                    End If
                Next I

            Case FlangeCreation.Cast_Flange, FlangeCreation.Single_Cast_Flange
                Dim sngRadFillet As Double
                ' The flange corner is cut by a single straight segment sized from the flange
                ' thickness. For example, thickness 0.25 gives 0.05.
                sngRadFillet = GB.dblFlangeThickness / 5
                ' With width 2 and thickness 0.25, row 3 sits at Z 0.8 on the flange OD and row 4
                ' at Z 0.75 on flange OD less 0.05. Row 5 is the flange inner face at the blank
                ' OD.
                Dim Q(6, 1) As Double
                Q(0, 0) = 0
                Q(0, 1) = GB.dblBore(GB)
                Q(1, 0) = GB.dblPulleyWidth / 2
                Q(1, 1) = GB.dblBore(GB)
                Q(2, 0) = GB.dblPulleyWidth / 2
                Q(2, 1) = GB.dblFlangeOD
                Q(3, 0) = GB.dblPulleyWidth / 2 - GB.dblFlangeThickness + sngRadFillet
                Q(3, 1) = GB.dblFlangeOD
                Q(4, 0) = GB.dblPulleyWidth / 2 - GB.dblFlangeThickness
                Q(4, 1) = GB.dblFlangeOD - sngRadFillet
                Q(5, 0) = GB.dblPulleyWidth / 2 - GB.dblFlangeThickness
                Q(5, 1) = GB.dblBlankOD
                Q(6, 0) = 0
                Q(6, 1) = GB.dblBlankOD

                For I = 0 To 5
                    DrawRoutines.DrawRingFace3dOLD(G, XY, _
                Q(I, 1), Q(I + 1, 1), myAP.dblX, NY, _
                myAP.dblZ + Q(I, 0), myAP.dblZ + Q(I + 1, 0), _
                False, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                Next I


                ' Only Cast_Flange gets a mirrored flange on -Z. Single_Cast_Flange closes the -Z
                ' end with one flat face.
                If GB.Flange_Creation = FlangeCreation.Cast_Flange Then
                    For I = 6 To 1 Step -1
                        DrawRoutines.DrawRingFace3dOLD(G, XY, _
                     Q(I, 1), Q(I - 1, 1), myAP.dblX, NY, _
                     myAP.dblZ - Q(I, 0), myAP.dblZ - Q(I - 1, 0), _
                     True, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                    Next I
                Else
                    ' The -Z end is a single annulus from the bore to the blank OD at the pulley's
                    ' half width, with both Z arguments equal.
                    DrawRoutines.DrawRingFace3dOLD(G, XY, _
GB.dblBore(GB), GB.dblBlankOD, myAP.dblX, NY, _
myAP.dblZ - Q(1, 0), myAP.dblZ - Q(1, 0), _
True, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

                End If

                For I = 0 To 5

                    If Q(I, 0) <> Q(I + 1, 0) Then
                        DrawRoutines.DrawEdgesBetween2Circles(G, XY, "Z", Q(I, 1), _
                        myAP.dblX, NY, myAP.dblZ + Q(I, 0), _
                        Q(I + 1, 1), myAP.dblX, NY, _
                        myAP.dblZ + Q(I + 1, 0), 0, sngEW, sngNS, Scale / Inch)
                    End If
                Next I


                If GB.Flange_Creation = FlangeCreation.Cast_Flange Then
                    For I = 6 To 1 Step -1

                        If Q(I, 0) <> Q(I - 1, 0) Then
                            DrawRoutines.DrawEdgesBetween2Circles(G, XY, "Z", Q(I, 1), _
                            myAP.dblX, NY, myAP.dblZ - Q(I, 0), _
                            Q(I - 1, 1), myAP.dblX, NY, _
                            myAP.dblZ - Q(I - 1, 0), 0, sngEW, sngNS, Scale / Inch)
                        End If
                    Next I
                Else
                    ' Without a -Z flange, one blank-OD cylinder runs from the centre to the -Z
                    ' end.
                    DrawRoutines.DrawEdgesBetween2Circles(G, XY, "Z", GB.dblBlankOD, _
                    myAP.dblX, NY, myAP.dblZ, _
                            GB.dblBlankOD, myAP.dblX, NY, _
                            myAP.dblZ - Q(1, 0), 0, sngEW, sngNS, Scale / Inch)
                End If


        End Select


        '**********************************************************

        DT = New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)

        ' GDI+ reads dash values as multiples of the pen width: 2 on, 2 off, 15 on, 2 off, 2 on, 2
        ' off, which gives a centre-line style.
        Dim DASH_LINE() As Single = {2, 2, 15, 2, 2, 2}

        DT.DashPattern = DASH_LINE

        ' The pitch circle is drawn at Z = 0 only.
        DrawRoutines.DrawCircle3d(G, DT, GB.dblPitchDiameter, myAP.dblX, NY, myAP.dblZ, 0, sngEW, sngNS, 180, Scale / Inch, 0.25, False)

        ' Only the two pens created here are disposed. myPen belongs to the caller.
        XY.Dispose()
        DT.Dispose()

    End Sub

#End Region


End Class
