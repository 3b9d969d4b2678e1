' Draws fastener hardware (tapped holes and hex-head screws) and gear pitch lines and pitch
' circles onto a GDI+ Graphics as projected 3D wireframes. Three lookup helpers turn a screw size
' into head across-flats, head height and clearance-hole diameter, using myInch as the unit
' factor. The hardware routines pass these sizes, the view angles sngEW/sngNS, the centre Xc/Yc/Zc
' and myScale to DrawLine3dRev2, DrawCircle3dRev2 and DrawCylinderEdgesRev2. Each pitch routine
' returns at once while blnMouseDownSmoothing is set. Otherwise it builds its own translucent
' dashed pen from objOptions.Style, steps around the gear one tooth pitch at a time, and disposes
' the pen at the end.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Collection
Imports System.Drawing.Drawing2D
Partial Module DrawRoutines
#Region "Hardware Routines"
    ''' <summary>
    ''' The size is divided by myInch to get inches, then matched by exact Single equality against
    ''' standard fractions, and the result is scaled back by myInch. For example, 12.7 with myInch
    ''' 25.4 gives 0.5, which returns 0.75 * 25.4 = 19.05. A size that does not exactly equal a
    ''' listed value falls to Case Else and gets one inch in caller units.
    ''' </summary>
    Public Function GetHexHeadAcrossFlats(ByVal sngScrewSize As Single, ByVal myInch As Single) As Single
        sngScrewSize = sngScrewSize / myInch
        Select Case sngScrewSize
            Case 0.1875, 0.19F : Return 0.3125 * myInch
            Case 0.25 : Return 0.4375 * myInch
            Case 0.3125 : Return 0.5 * myInch
            Case 0.375 : Return 0.5625 * myInch
            Case 0.4375 : Return 0.625 * myInch
            Case 0.5 : Return 0.75 * myInch
            Case 0.5625 : Return 0.8125 * myInch
            Case 0.625 : Return 0.9375 * myInch
            Case 0.75 : Return 1.125 * myInch
            Case 0.875 : Return 1.3125 * myInch
            Case 1.0 : Return 1.5 * myInch
            Case Else
                Return 1 * myInch
        End Select
    End Function
    ''' <summary>
    ''' Uses the same inch normalisation and exact matching as GetHexHeadAcrossFlats. For example,
    ''' 0.375 with myInch 1 returns a head height of 0.295, and an unmatched size returns 1 *
    ''' myInch.
    ''' </summary>
    Public Function GetHexHeadHeight(ByVal sngScrewSize As Single, ByVal myInch As Single) As Single
        sngScrewSize = sngScrewSize / myInch
        Select Case sngScrewSize
            Case 0.1875, 0.19F : Return 0.12 * myInch
            Case 0.25 : Return 0.156 * myInch
            Case 0.3125 : Return 0.23 * myInch
            Case 0.375 : Return 0.295 * myInch
            Case 0.4375 : Return 0.291 * myInch
            Case 0.5 : Return 0.323 * myInch
            Case 0.5625 : Return 0.359375 * myInch
            Case 0.625 : Return 0.403 * myInch
            Case 0.75 : Return 0.483 * myInch
            Case 0.875 : Return 0.563 * myInch
            Case 1.0 : Return 0.627 * myInch
            Case Else
                Return 1 * myInch
        End Select
    End Function
    ''' <summary>
    ''' When myInch is exactly 1 the sizes are in inches, and 1/32 is added (0.25 gives 0.28125).
    ''' Any other unit factor adds 0.5 caller units to the screw size.
    ''' </summary>
    Public Function GetClearanceHoleDia(sngScrewSize As Single, myInch As Single) As Single
        If myInch = 1 Then
            Return sngScrewSize + 0.03125
        Else
            Return sngScrewSize + 0.5
        End If
    End Function
    ''' <summary>
    ''' Draws a dashed tap cylinder, a dashed drill cylinder, an optional drill-point cone and a
    ''' centre line. All depths run from Z in the sign given by TapDirection and are clamped to
    ''' dblMaxDepth.
    ''' </summary>
    Public Sub DrawTappedHoleRev2(
        ByVal g As Graphics, ByVal penSL As Pen, TapDirection As Int16, ByVal Axis As Char, ByVal dblTapDia As Single, ByVal dblDrillDia As Single,
        ByVal dblDrillDepth As Single, ByVal dblTapDepth As Double, ByVal dblTipRadians As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
        ByVal sngZX As Single, sngShaftAngle As Single,
        ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal dblMaxDepth As Double, sngMateCompAngleRad As Single, sngEW As Single, sngNS As Single, ByVal myScale As Single)
        ' Diameters under 0.01 draw nothing, and no pen is created for them.
        If dblTapDia < 0.01 Or dblDrillDia < 0.01 Then Exit Sub
        ' Alpha 120 makes the hidden-hole lines translucent versions of the caller's pen colour.
        ' The width is 1 / g.DpiX.
        Dim myPen As New Pen(Color.FromArgb(120, penSL.Color), 1 / g.DpiX)
        Dim dashValues() As Single = {4, 2, 4, 2}
        Dim pts() As PointF = Nothing

        myPen.DashPattern = dashValues
        ' Both depths are clamped before the tip test, so a hole deeper than the part is drawn
        ' only to the part's depth.
        If dblMaxDepth < dblTapDepth Then dblTapDepth = dblMaxDepth
        If dblMaxDepth < dblDrillDepth Then dblDrillDepth = CSng(dblMaxDepth)
        Dim dblTipHeight As Double = 0
        ' This is the height of a cone whose included angle is dblTipRadians: the drill radius
        ' divided by tan of half the angle. For example, a 0.5 drill at 118° (about 2.059 rad)
        ' gives 0.25 / tan(59°) ≈ 0.150. A zero angle leaves the height at 0.
        If dblTipRadians <> 0 Then dblTipHeight = (dblDrillDia / 2) / Tan(dblTipRadians / 2)
        Dim boolNoDrillTip As Boolean = True
        ' boolNoDrillTip stays True when the drill plus its tip fits within dblMaxDepth, and only
        ' then is the cone drawn. If the tip would pass the limit, the drill is cut to the limit
        ' and the flag is cleared.
        If dblMaxDepth < dblDrillDepth + dblTipHeight Then
            dblDrillDepth = CSng(dblMaxDepth)
            boolNoDrillTip = False
        End If
        Dim sngPart1 As Single = 0
        Dim sngPart2 As Single = 0
        Dim z1 As Double, z2 As Double, x1 As Double, x2 As Double, y1 As Double, y2 As Double
        ' The tap cylinder runs from Z to Z + dblTapDepth * TapDirection, so a TapDirection of -1
        ' drills toward negative Z.
        If Axis = "Z" Then
            z1 = Z
            z2 = Z + dblTapDepth * TapDirection
            y1 = Y
            y2 = Y
            x1 = X
            x2 = X

        End If
        '-------------
        'TAP Holes
        '-------------
        Yc = -Yc
        ' Yc was negated just above, so every 3D call in this routine, including the drill and the
        ' centre line, uses the flipped Y centre. Each circle has 60 segments.
        DrawCircle3dRev2(g, myPen, dblTapDia, x1, y1, z1, 0, sngShaftAngle, Xc, Yc, Zc, sngMateCompAngleRad, sngEW, sngNS, 60, myScale, 0.25, pts)
        DrawCircle3dRev2(g, myPen, dblTapDia, x2, y2, z2, 0, sngShaftAngle, Xc, Yc, Zc, sngMateCompAngleRad, sngEW, sngNS, 60, myScale, 0.25, pts)
        DrawCylinderEdgesRev2(g, myPen, Axis, dblTapDia, x1, y1, z1, dblTapDia, x2, y2, z2, Xc, Yc, Zc, sngShaftAngle, sngMateCompAngleRad, sngEW, sngNS, myScale)

        '-------------
        'DRILL Holes
        '-------------
        If Axis = "Z" Then z2 = Z + dblDrillDepth * TapDirection
        ' The drill circles reuse the top z1 and the new z2, which sits at the clamped drill depth
        ' instead of the tap depth.
        DrawCircle3dRev2(g, myPen, dblDrillDia, x1, y1, z1, 0, sngShaftAngle, Xc, Yc, Zc, sngMateCompAngleRad, sngEW, sngNS, 60, myScale, 0.25, pts)
        DrawCircle3dRev2(g, myPen, dblDrillDia, x2, y2, z2, 0, sngShaftAngle, Xc, Yc, Zc, sngMateCompAngleRad, sngEW, sngNS, 60, myScale, 0.25, pts)
        DrawCylinderEdgesRev2(g, myPen, Axis, dblDrillDia, x1, y1, z1, dblDrillDia, x2, y2, z2, Xc, Yc, Zc, sngShaftAngle, sngMateCompAngleRad, sngEW, sngNS, myScale)
        ' An end diameter of 0 makes the cylinder edges converge to a single point. This forms the
        ' drill-point cone from the drill bottom down by dblTipHeight.
        If boolNoDrillTip Then DrawCylinderEdgesRev2(g, myPen, Axis, dblDrillDia, X, Y, Z + dblDrillDepth * TapDirection, 0, X, Y, Z + (dblDrillDepth + dblTipHeight) * TapDirection, Xc, Yc, Zc, sngShaftAngle, sngMateCompAngleRad, sngEW, sngNS, myScale)
        '-------------
        'FIRST (of 2) DRILL SURFACE DEPTH LINE
        'Lines Always Parallel To YZ Plane
        '-------------
        Dim myPen2 As New Pen(Color.FromArgb(120, penSL.Color), 1 / g.DpiX)
        ' This dash-dot pattern sets the centre line apart from the evenly dashed hole outlines.
        Dim dashValues2() As Single = {8, 4, 2, 4}
        myPen2.DashPattern = dashValues2
        ' The centre line runs past the drill depth by the tip height. It adds that height whether
        ' or not the cone was drawn.
        DrawLine3dRev2(g, myPen2, x1, y1, z1, x2, y2, z2 + dblTipHeight * TapDirection, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateCompAngleRad, myScale, 1)
        myPen2.Dispose()

        ' Both locally created pens are disposed here. The caller's penSL is left untouched.
        myPen.Dispose()

    End Sub
    ''' <summary>
    ''' Draws a hex-head screw from sizes derived through the lookup helpers: a hexagon at Z,
    ''' chamfered head sides up to the head height, a top circle, a dashed shank, and a dashed
    ''' clearance hole.
    ''' </summary>
    Public Sub DrawHexScrew3dRev2(ByVal g As Graphics, ByVal penSL As Pen, ByVal Direction As Int16, ByVal dblScrewSize As Double, ByVal dblClearanceHoleDepth As Double, ByVal dblScrewLength As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
                         ByVal sngZX As Single, sngShaftAngle As Single,
                         ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateAngle As Single, ByVal sngMateCompAngle As Single, sngEW As Single, sngNS As Single, ByVal mInch As Single, ByVal myScale As Single)
        Dim dblFlatDia As Double = GetHexHeadAcrossFlats(dblScrewSize, mInch)
        Dim dblHeight As Double = GetHexHeadHeight(dblScrewSize, mInch)
        Dim dblClearanceHoleDia As Double = GetClearanceHoleDia(dblScrewSize, mInch)
        Dim HexRad(5, 1) As Single
        Dim I As Int16
        Dim TopCircleRad As Single
        Dim pts() As PointF = Nothing
        Dim TempX As Single, TempY As Single

        ' Dividing across-flats by cos 30° (0.866025) and halving gives the corner radius. For
        ' example, 0.75 across flats gives 0.433.
        TopCircleRad = dblFlatDia / 0.866025 / 2

        'Calculate Polygon Radii...
        For I = 0 To 5
            ' The vertices are spaced every 60° and offset by sngMateCompAngle, which is added
            ' directly to a radian angle. Sin gives X and Cos gives Y, so at zero rotation vertex
            ' 0 lies on +Y.
            HexRad(I, 0) = Sin(I / 6 * 2 * PI + sngMateCompAngle) * TopCircleRad
            HexRad(I, 1) = Cos(I / 6 * 2 * PI + sngMateCompAngle) * TopCircleRad
        Next
        ' Multiplying by Direction makes the head rise toward +Z or -Z. All the head lines below
        ' use this signed height.
        dblHeight = dblHeight * Direction
        '-------------
        'Lines Always Parallel To YZ Plane
        'Along Y axis these are labeled air=1 (NE), 2(N), 3(NW), 4(SW), 5(S), 6(SE)
        '-------------
        'Draw polygon...
        For I = 0 To 4
            ' The loop covers edges 0–1 through 4–5, and the closing edge 5–0 is drawn after it.
            ' This base-edge call passes Direction as its final argument, while the other lines
            ' pass 1.
            DrawLine3dRev2(g, penSL, HexRad(I, 0) + X, HexRad(I, 1) + Y, Z, HexRad(I + 1, 0) + X, HexRad(I + 1, 1) + Y, Z, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, Direction)
            'next point = (this point + next point) /2
            TempX = (HexRad(I, 0) + HexRad(I + 1, 0)) / 2
            ' Each edge midpoint lies on the across-flats circle. Each side is drawn as two
            ' slanted lines, from a vertex at 90% height up to the midpoint at full height and
            ' back down, plus a vertical corner line to the base. Together these give the
            ' chamfered look.
            TempY = (HexRad(I, 1) + HexRad(I + 1, 1)) / 2
            ' Side of Hex-Head
            DrawLine3dRev2(g, penSL, HexRad(I, 0) + X, HexRad(I, 1) + Y, Z + dblHeight * 0.9F, TempX + X, TempY + Y, Z + dblHeight, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)
            DrawLine3dRev2(g, penSL, TempX + X, TempY + Y, Z + dblHeight, HexRad(I + 1, 0) + X, HexRad(I + 1, 1) + Y, Z + dblHeight * 0.9F, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)
            DrawLine3dRev2(g, penSL, HexRad(I + 1, 0) + X, HexRad(I + 1, 1) + Y, Z + dblHeight * 0.9F, HexRad(I + 1, 0) + X, HexRad(I + 1, 1) + Y, Z, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)
        Next
        ' This repeats the loop body for the wrap-around edge from vertex 5 back to vertex 0.
        DrawLine3dRev2(g, penSL, HexRad(5, 0) + X, HexRad(5, 1) + Y, Z, HexRad(0, 0) + X, HexRad(0, 1) + Y, Z, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)
        'next point = (this point + next point) /2
        TempX = (HexRad(5, 0) + HexRad(0, 0)) / 2
        TempY = (HexRad(5, 1) + HexRad(0, 1)) / 2
        'Side of Hex-Head
        DrawLine3dRev2(g, penSL, HexRad(5, 0) + X, HexRad(5, 1) + Y, Z + dblHeight * 0.9F, TempX + X, TempY + Y, Z + dblHeight, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)
        DrawLine3dRev2(g, penSL, TempX + X, TempY + Y, Z + dblHeight, HexRad(0, 0) + X, HexRad(0, 1) + Y, Z + dblHeight * 0.9F, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)
        DrawLine3dRev2(g, penSL, HexRad(0, 0) + X, HexRad(0, 1) + Y, Z + dblHeight * 0.9F, HexRad(0, 0) + X, HexRad(0, 1) + Y, Z, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)

        ' The top circle uses the across-flats diameter, so it touches the edge midpoints at full
        ' head height. sngMateAngle is converted from degrees to radians for circle and cylinder
        ' calls, but it is passed unconverted to DrawLine3dRev2.
        DrawCircle3dRev2(g, penSL, dblFlatDia, X, Y, Z + dblHeight, 0, sngShaftAngle, Xc, Yc, Zc, sngMateAngle * (PI / 180), sngEW, sngNS, 60, myScale, 0.25, pts)

        Dim myPen As New Pen(Color.FromArgb(120, penSL.Color), 1 / g.DpiX)
        Dim dashValues() As Single = {4, 2, 4, 2}
        myPen.DashPattern = dashValues
        DrawCircle3dRev2(g, myPen, dblScrewSize, X, Y, Z, 0, sngShaftAngle, Xc, Yc, Zc, sngMateAngle * (PI / 180), sngEW, sngNS, 60, myScale, 0.25, pts)
        ' The shank cylinder runs from Z to Z + dblScrewLength and the clearance hole from Z to Z
        ' + dblClearanceHoleDepth. Neither is multiplied by Direction.
        DrawCylinderEdgesRev2(g, myPen, "Z", dblScrewSize, X, Y, Z, dblScrewSize, X, Y, Z + dblScrewLength, Xc, Yc, Zc, sngShaftAngle, sngMateAngle * (PI / 180), sngEW, sngNS, myScale)
        DrawCircle3dRev2(g, myPen, dblClearanceHoleDia, X, Y, Z, 0, sngShaftAngle, Xc, Yc, Zc, sngMateAngle * (PI / 180), sngEW, sngNS, 60, myScale, 0.25, pts)
        DrawCircle3dRev2(g, myPen, dblClearanceHoleDia, X, Y, Z + dblClearanceHoleDepth, 0, sngShaftAngle, Xc, Yc, Zc, sngMateAngle * (PI / 180), sngEW, sngNS, 60, myScale, 0.25, pts)
        DrawCylinderEdgesRev2(g, myPen, "Z", dblClearanceHoleDia, X, Y, Z + dblClearanceHoleDepth, dblClearanceHoleDia, X, Y, Z, Xc, Yc, Zc, sngShaftAngle, sngMateAngle * (PI / 180), sngEW, sngNS, myScale)
        '-------------
        'DEPTH LINES
        'Lines Always Parallel To YZ Plane
        '-------------
        Dim myPen2 As New Pen(Color.FromArgb(120, penSL.Color), 1 / g.DpiX)
        Dim dashValues2() As Single = {8, 4, 2, 4}
        myPen2.DashPattern = dashValues2
        ' The centre line runs from the top of the head to the screw end.
        DrawLine3dRev2(g, myPen2, X, Y, Z + dblHeight, X, Y, Z + dblScrewLength, 0, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, sngMateAngle, myScale, 1)
        myPen2.Dispose()
        myPen.Dispose()
    End Sub
#End Region


#Region "Pitch Circle"

    ''' <summary>
    ''' For spur gears (helix angle rounding to 0), draws one line per tooth at pitch radius between
    ''' faces Width1 and Width2, projected through RotatePoint3dRev3. Helical gears hand each tooth
    ''' to DrawHelix3d. Pitch circles on both faces follow.
    ''' </summary>
    Public Sub DrawPitchLinesRev3(ByVal g As Graphics, ByVal myPen As Pen, ByVal Pd As Double,
          Width1 As Single, Width2 As Single, ByVal sngEW As Single, ByVal sngNS As Single,
          ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal HelixAngle As Double,
          ByVal Hand As HelixDirection, ByVal NumOfTeeth As Int16, sngMateCompAngleRad As Single, ByVal OnTooth As Boolean, myShaftAngle As Double, ByVal Scale As Single)
        If blnMouseDownSmoothing Then Exit Sub
        Dim PR, A, B As Single 'A, and B are the X and Y coordinates to draw the tooth profile
        Dim x1, y1 As Single
        ' This is the angle of one tooth pitch. For example, 20 teeth give about 0.314 rad.
        Dim HelixStep = 2 * PI / NumOfTeeth
        Dim Ang As Single
        Dim Start As Single, Finish As Single
        Dim SN, CN, SE, CE As Single

        PR = (Pd / 2)
        SN = -Sin(sngNS * (PI / 180))
        CN = Cos(sngNS * (PI / 180))
        SE = Sin(sngEW * (PI / 180))
        CE = Cos(sngEW * (PI / 180))

        ' The alpha comes from GetHashCode of the intensity setting. Color.FromArgb only accepts
        ' alpha values from 0 to 255.
        Dim myPen4 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)
        Dim dashValues4() As Single = {2, 2, 15, 2, 2, 2}
        myPen4.DashPattern = dashValues4

        'Draw pitch lines along length of gear tooth
        If NumOfTeeth > 3 Then
            ' OnTooth shifts the start by half a pitch, so lines fall midway between the positions
            ' used otherwise. For example, 20 teeth start at about 0.157 rad.
            If OnTooth Then
                Start = PI / NumOfTeeth
                Finish = 2 * PI
            Else
                Start = 0
                Finish = 2 * PI
            End If
            For Ang = Start To Finish Step HelixStep
                'handle Spurs
                If Round(HelixAngle, 4) = 0 Then
                    A = Cos(Ang + sngMateCompAngleRad) * PR
                    B = Sin(Ang + sngMateCompAngleRad) * PR
                    x1 = A
                    y1 = B
                    Dim topPoint(), lowPoint() As Double
                    ' At a 90° shaft angle both Yc and Zc are negated and no mate rotation is
                    ' applied. Other angles negate only Zc and pass sngMateCompAngleRad.
                    If myShaftAngle = 90 Then
                        topPoint = RotatePoint3dRev3(A, B, Width1, Xc, -Yc, -Zc, 0, myShaftAngle, 0, sngEW, sngNS)
                        lowPoint = RotatePoint3dRev3(x1, y1, Width2, Xc, -Yc, -Zc, 0, myShaftAngle, 0, sngEW, sngNS)
                    Else
                        topPoint = RotatePoint3dRev3(A, B, Width1, Xc, Yc, -Zc, 0, myShaftAngle, sngMateCompAngleRad, sngEW, sngNS)
                        lowPoint = RotatePoint3dRev3(x1, y1, Width2, Xc, Yc, -Zc, 0, myShaftAngle, sngMateCompAngleRad, sngEW, sngNS)
                    End If
                    ' Elements 0 and 1 of the rotated point are used as the 2D screen coordinates,
                    ' and the depth element is ignored.
                    A = topPoint(0)
                    B = topPoint(1)
                    x1 = lowPoint(0)
                    y1 = lowPoint(1)
                    g.DrawLine(myPen4, A * Scale, B * Scale, x1 * Scale, y1 * Scale)
                Else
                    'handle Helical gears
                    DrawHelix3d(g, myPen4, Pd, Width1, Width2, sngEW, sngNS, Xc, Yc, Zc, HelixAngle, Hand, NumOfTeeth, Ang + sngMateCompAngleRad, myShaftAngle, Scale)
                End If
            Next
        End If
        'Draw pitch circle on two sides of gear
        Dim pts() As PointF = Nothing
        ' The circles use 150 segments and the same Yc sign choice as the lines, so lines and
        ' circles line up.
        If myShaftAngle = 90 Then
            DrawCircle3dRev2(g, myPen4, Pd, 0, 0, Width1, 0, myShaftAngle, Xc, -Yc, Zc, 0, sngEW, sngNS, 150, Scale, 0.25, pts)
            DrawCircle3dRev2(g, myPen4, Pd, 0, 0, Width2, 0, myShaftAngle, Xc, -Yc, Zc, 0, sngEW, sngNS, 150, Scale, 0.25, pts)
        Else
            DrawCircle3dRev2(g, myPen4, Pd, 0, 0, Width1, 0, myShaftAngle, Xc, Yc, Zc, 0, sngEW, sngNS, 150, Scale, 0.25, pts)
            DrawCircle3dRev2(g, myPen4, Pd, 0, 0, Width2, 0, myShaftAngle, Xc, Yc, Zc, 0, sngEW, sngNS, 150, Scale, 0.25, pts)
        End If
        myPen4.Dispose()


    End Sub
    ''' <summary>
    ''' Uses inline view-rotation arithmetic instead of the 3D helpers. For ordinary gears it draws
    ''' axial tooth lines and pitch circles. For face gears it draws only radial lines in the plane
    ''' Zc + Width2.
    ''' </summary>
    Public Sub DrawPitchLines(ByVal g As Graphics, ByVal myPen As Pen, ByVal Pd As Double,
          Width1 As Single, Width2 As Single, ByVal sngEW As Single, ByVal sngNS As Single,
          ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal HelixAngle As Double,
          ByVal Hand As HelixDirection, ByVal NumOfTeeth As Int16, ByVal Rotation As Single, ByVal OnTooth As Boolean, ByVal blnFaceGear As Boolean, ByVal Scale As Single)
        If blnMouseDownSmoothing Then Exit Sub
        Dim PR, A, B, C, D, E, F As Single 'A, and B are the X and Y coordinates to draw the tooth profile
        Dim x1, Y1 As Single
        Dim HelixStep = 2 * PI / NumOfTeeth
        Dim Ang As Single
        Dim Start As Single, Finish As Single
        Dim SN, CN, SE, CE As Single

        PR = (Pd / 2)
        SN = -Sin(sngNS * (PI / 180))
        CN = Cos(sngNS * (PI / 180))
        SE = Sin(sngEW * (PI / 180))
        CE = Cos(sngEW * (PI / 180))

        Dim myPen4 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)
        Dim dashValues4() As Single = {2, 2, 15, 2, 2, 2}
        myPen4.DashPattern = dashValues4

        If Not blnFaceGear Then
            'Draw pitch lines along length of gear tooth
            If NumOfTeeth > 3 Then
                If OnTooth Then
                    Start = PI / NumOfTeeth
                    Finish = 2 * PI
                Else
                    Start = 0
                    Finish = 2 * PI
                End If
                For Ang = Start To Finish Step HelixStep
                    'handle Spurs
                    If Round(HelixAngle, 4) = 0 Then
                        ' Rotation is subtracted here but added in the helical call below.
                        A = Cos(Ang - Rotation) * PR + Xc
                        B = Sin(Ang - Rotation) * PR + Yc
                        x1 = A
                        Y1 = B
                        ' C is the X after rotating by the EW angle and D is the depth. F is then
                        ' the Y after tilting by the NS angle, while E is computed but never
                        ' drawn. With EW = NS = 0, C = A and F = B, so both endpoints coincide and
                        ' the line shrinks to a point.
                        C = A * CE + (Zc + Width1) * SE
                        D = A * SE - (Zc + Width1) * CE
                        E = B * SN + CN * D
                        F = B * CN - SN * D
                        A = C 'tempX carries new X point
                        B = F 'tempY carries new Y point
                        C = x1 * CE + (Zc + Width2) * SE
                        D = x1 * SE - (Zc + Width2) * CE
                        E = Y1 * SN + CN * D
                        F = Y1 * CN - SN * D
                        x1 = C
                        Y1 = F
                        ' Only the projected X of the first endpoint is checked, and lines whose
                        ' |A| reaches 1000 are skipped.
                        If Abs(A) < 1000 Then g.DrawLine(myPen4, A * Scale, B * Scale, x1 * Scale, Y1 * Scale)
                    Else
                        'handle Helical gears
                        DrawHelix3d(g, myPen4, Pd, Width1, Width2, sngEW, sngNS, Xc, Yc, Zc, HelixAngle, Hand, NumOfTeeth, Ang + Rotation, 0, Scale)
                    End If
                Next
            End If
            ' The pitch circles sit on the two faces, Zc + Width1 and Zc + Width2, each with 60
            ' segments.
            DrawCircle3d(g, myPen4, Pd, Xc, Yc, Zc + Width2, 0, sngEW, sngNS, 60, Scale, 0.25, False, 0)
            DrawCircle3d(g, myPen4, Pd, Xc, Yc, Zc + Width1, 0, sngEW, sngNS, 60, Scale, 0.25, False, 0)
        Else
            ' The outer radius is the pitch radius plus twice Width1. For example, Pd 4 with
            ' Width1 0.5 gives 3.
            Dim PRi As Single = (((Pd / 2)) + Width1 * 2)
            If NumOfTeeth > 3 Then
                If OnTooth Then
                    Start = PI / NumOfTeeth
                    Finish = 2 * PI
                Else
                    Start = 0
                    Finish = 2 * PI
                End If
                For Ang = Start To Finish Step HelixStep
                    A = Cos(Ang - Rotation) * PR + Xc
                    ' This branch negates Sin, so the teeth run the opposite way around from the
                    ' spur branch.
                    B = -Sin(Ang - Rotation) * PR + Yc
                    x1 = Cos(Ang - Rotation) * PRi + Xc
                    Y1 = -Sin(Ang - Rotation) * PRi + Yc
                    ' Both endpoints use Zc + Width2, so every face-gear line lies in one plane.
                    C = A * CE + (Zc + Width2) * SE
                    D = A * SE - (Zc + Width2) * CE
                    E = B * SN + CN * D
                    F = B * CN - SN * D
                    A = C 'tempX carries new X point
                    B = F 'tempY carries new Y point
                    C = x1 * CE + (Zc + Width2) * SE
                    D = x1 * SE - (Zc + Width2) * CE
                    E = Y1 * SN + CN * D
                    F = Y1 * CN - SN * D
                    x1 = C
                    Y1 = F
                    g.DrawLine(myPen4, A * Scale, B * Scale, x1 * Scale, Y1 * Scale)
                Next
            End If
        End If
        myPen4.Dispose()
    End Sub
    ''' <summary>
    ''' For bevel gears, draws a line per tooth from a point scaled by pr1 toward the apex out to
    ''' the pitch circle, plus one pitch circle at Zc + ApexOffset. The endpoints depend only on
    ''' Rotation; each pass differs only in the Ang handed to DrawLine3d.
    ''' </summary>
    Public Sub DrawConicalPitchLines(ByVal g As Graphics, ByVal myPen As Pen, ByVal Pd As Double,
         ByVal ApexOffset As Double, ByVal Length As Double, sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single,
         ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal HelixAngle As Double,
         ByVal Hand As HelixDirection, ByVal NumOfTeeth As Int16, ByVal Rotation As Single, ByVal OnTooth As Boolean, ByVal Scale As Single)
        If blnMouseDownSmoothing Then Exit Sub
        Dim PR, A, B As Single 'A, and B are the X and Y coordinates to draw the tooth profile
        Dim HelixStep = 2 * PI / NumOfTeeth
        Dim Ang As Single
        Dim Start As Single, Finish As Single
        Dim SN, CN, SE, CE As Single

        PR = (Pd / 2)
        SN = -Sin(sngNS * (PI / 180))
        CN = Cos(sngNS * (PI / 180))
        SE = Sin(sngEW * (PI / 180))
        CE = Cos(sngEW * (PI / 180))

        Dim myPen4 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)
        Dim dashValues4() As Single = {2, 2, 15, 2, 2, 2}
        myPen4.DashPattern = dashValues4
        myPen4.Color = Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line)
        'Draw pitch lines along length of gear tooth
        If NumOfTeeth > 3 Then
            Dim pr1 As Double

            ' The cone distance is sqrt(ApexOffset² + PR²), and pr1 is the fraction of it left
            ' after removing Length. For example, ApexOffset 3 and Pd 8 give a cone distance of 5,
            ' so Length 1 gives pr1 = 0.8, and the inner end is (0.8A, 0.8B, 2.4).
            pr1 = 1 - (Length) / Sqrt(ApexOffset ^ 2 + (Pd / 2) ^ 2)
            If OnTooth Then
                Start = PI / NumOfTeeth
                Finish = 2 * PI
            Else
                Start = 0
                Finish = 2 * PI
            End If
            For Ang = Start To Finish Step HelixStep
                'handle Spurs
                If Round(HelixAngle, 4) = 0 Then
                    A = Cos(Rotation) * PR
                    B = -Sin(Rotation) * PR
                    ' Passing Ang in place of the per-tooth offset means each line's endpoints are
                    ' the same, and only the angle argument spreads them around.
                    DrawLine3d(g, myPen4, A * pr1, B * pr1, ApexOffset * pr1, A, B, ApexOffset, 0, 0, Zc, sngMateAngle, sngEW, sngNS, Ang, Scale, 1)
                Else
                End If
            Next
        End If
        'Draw pitch circle on two sides of gear
        DrawCircle3d(g, myPen4, Pd, Xc, Yc, Zc + ApexOffset, sngMateAngle, sngEW, sngNS, 60, Scale, 0.25, False, 0)
        myPen4.Dispose()
    End Sub
    ''' <summary>
    ''' Works like DrawConicalPitchLines but goes through DrawLine3dRev2 and DrawCircle3dRev2 with
    ''' the sngZX/sngZY angles. It has no helix test, so every pitch step draws a line.
    ''' </summary>
    Public Sub DrawConicalPitchLinesRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal Pd As Double,
          ByVal ApexOffset As Double, ByVal Length As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal sngEW As Single, ByVal sngNS As Single,
          ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal NumOfTeeth As Int16, ByVal Rotation As Single, ByVal OnTooth As Boolean, ByVal Scale As Single)
        If blnMouseDownSmoothing Then Exit Sub
        Dim PR, A, B As Single 'A, and B are the X and Y coordinates to draw the tooth profile
        Dim HelixStep = 2 * PI / NumOfTeeth
        Dim Ang As Single
        Dim Start As Single, Finish As Single
        Dim SN, CN, SE, CE As Single

        PR = (Pd / 2)
        SN = -Sin(sngNS * (PI / 180))
        CN = Cos(sngNS * (PI / 180))
        SE = Sin(sngEW * (PI / 180))
        CE = Cos(sngEW * (PI / 180))

        Dim myPen4 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)
        Dim dashValues4() As Single = {2, 2, 15, 2, 2, 2}
        myPen4.DashPattern = dashValues4
        myPen4.Color = Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line)
        'Draw pitch lines along length of gear tooth
        If NumOfTeeth > 3 Then
            Dim pr1 As Double

            pr1 = 1 - (Length) / Sqrt(ApexOffset ^ 2 + (Pd / 2) ^ 2)
            If OnTooth Then
                Start = PI / NumOfTeeth
                Finish = 2 * PI
            Else
                Start = 0
                Finish = 2 * PI
            End If
            For Ang = Start To Finish Step HelixStep
                'handle Spurs
                A = Cos(Rotation) * PR
                B = -Sin(Rotation) * PR
                ' Ang fills the argument slot where other DrawLine3dRev2 callers pass a mate
                ' angle. sngZX and sngZY fill the two slots ahead of the centre.
                DrawLine3dRev2(g, myPen4, A * pr1, B * pr1, ApexOffset * pr1, A, B, ApexOffset, sngZX, sngZY, Xc, Yc, Zc, sngEW, sngNS, Ang, Scale, 1)
            Next
        End If
        'Draw pitch circle on two sides of gear
        Dim pts() As PointF = Nothing
        ' The pitch circle is centred on X, Y and offset by ApexOffset along Z, so it sits at the
        ' large end of the cone.
        DrawCircle3dRev2(g, myPen4, Pd, X, Y, Z + ApexOffset, sngZX, sngZY, Xc, Yc, Zc, 0, sngEW, sngNS, 60, Scale, 0.25, pts)
        myPen4.Dispose()
    End Sub

#End Region


End Module
