' Draws revolved side views of chain sprockets and their tooth-gap outlines, choosing a routine
' from the chain type. DrawSprocket is the entry point. It sends the sprocket to the single-strand
' ASME routine, the multi-strand B29 routine, or the ANSI, DIN or cycloidal-tangential routines,
' then draws the hub. The revolve routines here draw faces, chamfers and circles along Z with a
' translucent pen and call a tooth-cut routine with the full pen. They then draw pitch lines and a
' dashed axis line, and write the drawn thickness into dblSprocketThickness and dblCutDepth. Tooth
' geometry comes from GetASME_B29_10_15_Points for the B29 chains and from myDB for the
' cycloidal-tangential profile.
Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms

Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Partial Class Sprocket
    Inherits HubBore

#Region "Common Variables"

#End Region

#Region "Shared Procedures"
    ''' <summary>
    ''' Draws a multi-strand sprocket with strands laid side by side along Z, starting at -w (half
    ''' the total width) and stepping by the strand spacing s(s.intSeries). Each strand gets a
    ''' chamfer from diameter OD - 2*h1 up to OD over g, a flat OD band and a chamfer back down.
    ''' Only the first and last strands close their outer faces with a ring down to the bore, and
    ''' gaps between strands are drawn as MHD cylinders.
    ''' </summary>
    Shared Sub RevolveSprocketASME_B92_10_15(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'this function draws a pitched based proile for a sprocket
        Dim intCounter As Integer
        ' myPen1 is used only for the dashed axis line drawn after the loop; like myPen2 it is
        ' created and disposed here.
        Dim myPen1 As New Pen(myPen.Color, 1 / G.DpiX)
        Dim myDash As Single() = {8, 4, 2, 4}
        myPen1.DashPattern = myDash

        'temp var for offset cutout
        Dim myLoc1 As Single = s.Inch
        ' Every helper call receives Y negated and Scale / s.Inch as its scale.
        Dim Y0 As Double = -myAP.dblY
        ' w is half the total width, so the body starts at myAP.dblZ - w.
        Dim w As Single = s.dblSprocketWidthTotal / 2
        Dim offset1 As Single = 0
        Dim myLineOffset As Double
        Dim myDia As Double
        Dim mrkOffset As Double = s.OD / 2 - s.h1
        Dim markStep As Double = s.dblChainPitch * 0.04
        Dim myPen2 As New Pen(myPen.Color, 1 / G.DpiX)
        ' Alpha 120 of 255 makes the body outlines translucent, so the tooth cuts drawn with the
        ' unaltered myPen stand out against them.
        myPen2.Color = Color.FromArgb(120, myPen.Color)

        For intCounter = 0 To s.intNumberOfStrands - 1

            myLineOffset = -(offset1 + s(s.intSeries))
            ' offset1 is this strand's Z shift, spacing times index; with a spacing of 0.566 and
            ' three strands it takes 0, 0.566 and 1.132.
            offset1 = s(s.intSeries) * intCounter
            myDia = s.dblBore(s)
            ' Only the first strand closes its outer face with a ring from the bore to OD - 2*h1;
            ' later strands draw just the circle where their rim starts.
            If intCounter = 0 Then
                DrawRingFace3dRev2(G, myPen2, myDia, s.OD - s.h1 * 2, 0, 0, -w + offset1, -w + offset1, True, 0, 0, CSng(myAP.dblX), CSng(Y0), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, Y0, myAP.dblZ - w + offset1, 0, sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, 0)
            End If
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, Y0, myAP.dblZ - w + s.g + offset1, 0, sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, 0)
            ' Chamfer from diameter OD - 2*h1 at the strand face to OD at depth g.
            DrawCylinderEdges(G, myPen2, "Z", s.OD - s.h1 * 2, -w + offset1, s.OD, -w + s.g + offset1, myAP.dblX, Y0, myAP.dblZ, 0, sngEW, sngNS, Scale / myLoc1)
            'make narrow section
            DrawCircle3d(G, myPen2, s.OD, myAP.dblX, Y0, myAP.dblZ - w + s.dblSprocketWidth - s.g + offset1, 0, sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, 0)
            DrawCylinderEdges(G, myPen2, "Z", s.OD, -w + s.g + offset1, s.OD, -w + s.dblSprocketWidth - s.g + offset1, myAP.dblX, Y0, myAP.dblZ, 0, sngEW, sngNS, Scale / myLoc1)
            'make last shoulder
            If intCounter = s.intNumberOfStrands - 1 Then
                ' Mirrors the first-strand case: only the last strand closes its far face down to
                ' the bore.
                DrawRingFace3dRev2(G, myPen2, myDia, s.OD - s.h1 * 2, 0, 0, -w + s.dblSprocketWidth + offset1, -w + s.dblSprocketWidth + offset1, False, 0, 0, CSng(myAP.dblX), CSng(Y0), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawCircle3d(G, myPen2, s.OD - s.h1 * 2, myAP.dblX, Y0, myAP.dblZ - w + s.dblSprocketWidth + offset1, 0, sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, 0)
            End If
            ' Chamfer back down from OD to OD - 2*h1 over the final g of the strand width.
            DrawCylinderEdges(G, myPen2, "Z", s.OD, -w + s.dblSprocketWidth - s.g + offset1, s.OD - s.h1 * 2, -w + s.dblSprocketWidth + _
                              offset1, myAP.dblX, Y0, myAP.dblZ, 0, sngEW, sngNS, Scale / myLoc1)
            ' Between neighbouring strands, the gap from the end of this strand to the start of
            ' the next is drawn as an MHD cylinder. The gap is the spacing minus the strand width,
            ' and its ends are given as plus and minus half the gap around the gap centre.
            If intCounter <> s.intNumberOfStrands - 1 Then
                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, Y0, myAP.dblZ - w + s.dblSprocketWidth + offset1, 0, sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, 0)
                DrawCircle3d(G, myPen2, s.MHD, myAP.dblX, Y0, myAP.dblZ - w + s(s.intSeries) + offset1, 0, sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, 0)
                DrawCylinderEdges(G, myPen2, "Z", s.MHD, (s(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s(s.intSeries) - s.dblSprocketWidth) / 2, _
                                  myAP.dblX, Y0, myAP.dblZ - w + s.dblSprocketWidth + (s(s.intSeries) - s.dblSprocketWidth) / 2 + offset1, 0, sngEW, sngNS, Scale / myLoc1)
            End If

            ' Tooth cuts are drawn once per strand at its mid-plane, dblZ - w + width / 2 +
            ' offset1, using the caller's full-strength pen.
            If s.Chain_Number <= ChainNumber.ASME_B29_10M_1997_No_5628 Then
                s.DrawToothCutASME_B29_10M_1997(G, s, myAP, myInstance, myPen, sngEW, sngNS, CSng(myAP.dblX), CSng(Y0), CSng(myAP.dblZ - w + s.dblSprocketWidth / 2 + offset1), Rotation, Scale / myLoc1)
            Else
                s.DrawToothCutASME_B29_10M_1997(G, s, myAP, myInstance, myPen, sngEW, sngNS, CSng(myAP.dblX), CSng(Y0), CSng(myAP.dblZ - w + s.dblSprocketWidth / 2 + offset1), Rotation, Scale / myLoc1)
            End If
        Next

        'draw pitch lines
        DrawPitchLines(G, myPen2, s.dblPitchDiameter, CSng(myAP.dblZ - w), CSng(myAP.dblZ + w), sngEW, sngNS, myAP.dblX, Y0, 0, 0, HelixDirection.Left_Hand, CShort(s.intNumberofTeeth), Rotation, False, False, Scale / myLoc1)

        'update dblsprocketthickness
        s.dblSprocketThickness = w + offset1
        ' After the loop offset1 holds the last strand's shift, so the thickness is w plus
        ' (strands - 1) times the spacing, e.g. w + 1.132 for three strands at 0.566. The cut
        ' depth copies it.
        s.dblCutDepth = s.dblSprocketThickness
        ' Dashed axis line along Z, running w / 0.8 = 1.25 w each side of the centre so it
        ' overhangs both faces.
        DrawLine3dRev2(G, myPen1, 0, 0, -w / 0.8, 0, 0, w / 0.8, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0, Scale / myLoc1, 1)

        ' Only the pens created here are disposed; myPen belongs to the caller.
        myPen1.Dispose()
        myPen2.Dispose()

    End Sub
    ''' <summary>
    ''' Single-strand variant. It draws one ring face from the bore to MHD on the near face at -w,
    ''' an MHD cylinder between -w + g and -w + width - g, and a closing circle on the far face. It
    ''' then calls DrawToothCutASME for the teeth and draws pitch lines across the full width.
    ''' </summary>
    Shared Sub RevolveSprocketASME(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'this function draws a pitched based profile for a sprocket
        Dim myPen1 As New Pen(myPen.Color, 1 / G.DpiX)
        Dim myDash As Single() = {8, 4, 2, 4}
        myPen1.DashPattern = myDash

        'temp var for offset cutout
        Dim myLoc1 As Single = s.Inch
        ' Same conventions as the multi-strand routine: Y negated, scale divided by s.Inch, w half
        ' the total width.
        Dim Y0 As Double = -myAP.dblY
        Dim w As Single = s.dblSprocketWidthTotal / 2

        Dim myMarkOffset As Double = s.OD / 2 - s.h1
        Dim myPen3 As New Pen(myPen.Color, 1 / G.DpiX)
        ' Translucent body pen, as in the multi-strand routine.
        myPen3.Color = Color.FromArgb(120, myPen.Color)

        'make main face from g to sprocket width - g
        Dim myDia As Double = s.dblBore(s)
        DrawRingFace3dRev2(G, myPen3, myDia, s.MHD, 0, 0, -w, -w, True, 0, 0, CSng(myAP.dblX), CSng(Y0), CSng(myAP.dblZ), sngEW, _
                           sngNS, 60, Scale / myLoc1, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

        DrawCylinderEdges(G, myPen3, "Z", s.MHD, -w + s.g, s.MHD, -w + s.dblSprocketWidth - s.g, myAP.dblX, Y0, myAP.dblZ, 0, sngEW, sngNS, Scale / myLoc1)

        DrawCircle3d(G, myPen3, s.MHD, myAP.dblX, Y0, myAP.dblZ - w + s.dblSprocketWidth, 0, sngEW, sngNS, 60, Scale / myLoc1, 0.25, False, 0)
        ' Tooth outlines use the caller's pen at full strength, unlike the translucent body
        ' outlines.
        DrawToothCutASME(s, myAP, G, myPen, sngEW, sngNS, Rotation, Scale / myLoc1)
        DrawPitchLines(G, myPen3, s.dblPitchDiameter, CSng(myAP.dblZ - w), CSng(myAP.dblZ + w), sngEW, sngNS, myAP.dblX, Y0, 0, 0, HelixDirection.Left_Hand, CShort(s.intNumberofTeeth), Rotation, False, False, Scale / myLoc1)

        'update dblsprocketthickness
        s.dblSprocketThickness = w
        ' With one strand there is no offset, so thickness and cut depth are both half the total
        ' width.
        s.dblCutDepth = s.dblSprocketThickness

        ' Dashed axis line overhanging each face by a quarter of w.
        DrawLine3dRev2(G, myPen1, 0, 0, -w / 0.8, 0, 0, w / 0.8, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0, Scale / myLoc1, 1)

        myPen1.Dispose()
        myPen3.Dispose()

    End Sub
    ''' <summary>
    ''' Computes the ByRef points for one B29 tooth gap, symmetric about the +Y axis, with only the
    ''' +X half computed; X is the sine and Y the cosine of an angle measured from Y. pnt3 and pnt1
    ''' lie at angle ang1 on two circles, and pnt2, pnt4 and pnt6 are chained from pnt3 along
    ''' direction ang2 and its normal. pnt5 ends the tip arc and pnt7 lies on the pitch circle; ang2
    ''' is also handed back.
    ''' </summary>
    Private Sub GetASME_B29_10_15_Points(ByRef pnt1 As PointF, ByRef pnt2 As PointF, ByRef pnt3 As PointF, ByRef pnt4 As PointF,
                                      ByRef pnt5 As PointF, ByRef pnt6 As PointF, ByRef pnt7 As PointF, ByRef ang2 As Single, ByVal blnForDXF As Boolean)

        'this function returns the chain profile points and associated arc angles
        Dim myOD As Double = m_OD

        ' pnt3 sits at half of dblCp on X on a circle of diameter dblPitchDiameter - 0.06 * Inch,
        ' so Y follows from Pythagoras. dblCp must not exceed that diameter or Sqrt returns NaN.
        pnt3.X = CSng(dblCp / 2)
        pnt3.Y = CSng(Sqrt(((dblPitchDiameter - 0.06 * Inch) * 0.5) ^ 2 - pnt3.X ^ 2))
        ' ang1 is pnt3's angle from the Y axis; ang2 adds half a tooth pitch (PI / teeth) and
        ' dblPA converted from degrees to radians.
        Dim ang1 As Single = CSng(Atan(pnt3.X / pnt3.Y))
        ang2 = CSng(ang1 + (PI / intNumberofTeeth) + dblPA * (PI / 180))

        ' pnt1 lies at ang1 on the circle of diameter dblDb, radially in line with pnt3.
        pnt1.X = CSng(Sin(ang1) * dblDb * 0.5)
        pnt1.Y = CSng(Cos(ang1) * dblDb * 0.5)

        ' pnt2 is dblRp from pnt3 along (cos ang2, -sin ang2). pnt4 then moves dblWf along the
        ' perpendicular (sin ang2, cos ang2), and pnt6 moves dblRt from pnt4 along the same
        ' direction as pnt2.
        pnt2.X = CSng(pnt3.X + Cos(ang2) * dblRp)
        pnt2.Y = CSng(pnt3.Y - Sin(ang2) * dblRp)

        pnt4.X = CSng(pnt2.X + Sin(ang2) * dblWf)
        pnt4.Y = CSng(pnt2.Y + Cos(ang2) * dblWf)

        pnt6.X = CSng(pnt4.X + Cos(ang2) * dblRt)
        pnt6.Y = CSng(pnt4.Y - Sin(ang2) * dblRt)

        ' For display, pnt5 lies on the circle of radius dblRt about pnt6 at angle ang3, which
        ' falls linearly with tooth count. At 6 teeth ang3 is 1.5 rad; at 36 teeth it is 0.85 rad
        ' for chains up to No_5628 and 0.55 rad for the rest.
        If Not blnForDXF Then
            Dim ang3 As Single
            If Chain_Number <= ChainNumber.ASME_B29_10M_1997_No_5628 Then
                ang3 = CSng(1.5 - (Me.intNumberofTeeth - 6) / 30 * 0.65)
            Else
                ang3 = CSng(1.5 - (Me.intNumberofTeeth - 6) / 30 * 0.95)
            End If

            pnt5.X = CSng(pnt6.X - Cos(ang3) * dblRt)
            pnt5.Y = CSng(pnt6.Y + Sin(ang3) * dblRt)
        Else
            ' For DXF output pnt5 is placed on the OD circle at half a tooth pitch from the Y axis
            ' instead.
            Dim ang3 As Single = CSng(PI / intNumberofTeeth)
            pnt5.X = CSng(Sin(ang3) * myOD / 2)
            pnt5.Y = CSng(Cos(ang3) * myOD / 2)
        End If

        ' pnt7 is at ang1 plus one full tooth pitch, on the pitch circle.
        Dim ang4 As Single = CSng(ang1 + 2 * PI / intNumberofTeeth)

        pnt7.X = CSng(Sin(ang4) * (dblPitchDiameter * 0.5))
        pnt7.Y = CSng(Cos(ang4) * (dblPitchDiameter * 0.5))
    End Sub
    ''' <summary>
    ''' Draws every tooth gap of one strand in the plane at depth z, rotating gap i by 2*PI*i /
    ''' teeth plus Rotation. Each gap runs tip arc pnt5 to pnt4, flank line to pnt2, arc to pnt1 and
    ''' root arc to the mirrored pnt1. It then retraces the same pieces mirrored back out.
    ''' </summary>
    Private Sub DrawToothCutASME_B29_10M_1997(ByVal g As Graphics, ByVal S As Sprocket, ByVal myAP As AssyPosition, ByVal mInstance As Integer, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'this sub draws the cutout teeth on ASME B29.10 and 15 chains using c,s,and e

        If intNumberofTeeth > 36 Then Exit Sub
        ' Tooth counts outside 7 to 36, or 6 to 36 for the B29.15M chains, return without drawing
        ' anything.
        If Chain_Number <= ChainNumber.ASME_B29_10M_1997_No_5628 Then
            If intNumberofTeeth < 7 Then Exit Sub
        Else
            If intNumberofTeeth < 6 Then Exit Sub
        End If

        Dim sngX1 As PointF, sngX2 As PointF, sngX3 As PointF, sngX4 As PointF, sngX5 As PointF, sngX6 As PointF, sngX7 As PointF
        Dim sngAng2 As Single

        ' True selects the DXF branch, so pnt5 lies on the OD circle.
        GetASME_B29_10_15_Points(sngX1, sngX2, sngX3, sngX4, sngX5, sngX6, sngX7, sngAng2, True)
        Dim ang As Single
        Dim i As Integer

        ' Scale arrives already divided by s.Inch from the caller; a DrawScale of 1 leaves it
        ' unchanged.
        Dim DrawScale As Single = 1
        Dim ty As Double = -myAP.dblY

        For i = 0 To S.intNumberofTeeth - 1
            ' Arc helpers receive this angle in degrees (ang / (PI / 180)); line helpers receive
            ' the radian value as is.
            ang = CSng(2 * PI / S.intNumberofTeeth * i + Rotation)
            DrawArc3dByCSE(g, myPen, "Z", sngX5.X, sngX5.Y, sngX4.X, sngX4.Y, sngX6.X, sngX6.Y, myAP.dblX, ty, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)

            DrawLine3dRev1(g, myPen, sngX4.X, sngX4.Y, 0, sngX2.X, sngX2.Y, 0, myAP.dblX, ty, z, sngEW, sngNS, ang, Scale / DrawScale, 1)

            DrawArc3dByCSE(g, myPen, "Z", sngX2.X, sngX2.Y, sngX1.X, sngX1.Y, sngX3.X, sngX3.Y, myAP.dblX, ty, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, -1)

            ' Root arc from pnt1 to its mirror image, with the origin (the sprocket centre) as its
            ' last point pair.
            DrawArc3dByCSE(g, myPen, "Z", sngX1.X, sngX1.Y, -sngX1.X, sngX1.Y, 0, 0, myAP.dblX, ty, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)

            ' The second half is the first with X negated, drawn in reverse order so the outline
            ' continues from the root arc.
            DrawArc3dByCSE(g, myPen, "Z", -sngX1.X, sngX1.Y, -sngX2.X, sngX2.Y, -sngX3.X, sngX3.Y, myAP.dblX, ty, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, -1)

            DrawLine3dRev1(g, myPen, -sngX2.X, sngX2.Y, 0, -sngX4.X, sngX4.Y, 0, myAP.dblX, ty, z, sngEW, sngNS, ang, Scale / DrawScale, 1)

            DrawArc3dByCSE(g, myPen, "Z", -sngX4.X, sngX4.Y, -sngX5.X, sngX5.Y, -sngX6.X, sngX6.Y, myAP.dblX, ty, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Builds the cycloidal-tangential gap profile as a flat array x0, y0, x1, y1, and so on.
    ''' Involute points unwound from the pitch circle are offset sideways by the roller radius and
    ''' kept while within half a tooth pitch of the Y axis. The kept points are reversed, closed
    ''' with a seat arc about (0, pitchRadius) and mirrored about the Y axis.
    ''' </summary>
    Public ReadOnly Property myDB(ByVal s As Sprocket) As Double()
        Get
            'returns the tooth profile points as x,y pairs
            Dim PD As Double = s.dblPitchDiameter
            Dim pitchRadius As Double = s.dblPitchDiameter / 2
            ' The roller diameter is enlarged by 0.5% plus 0.003 inch, in s.Inch units, before
            ' halving.
            Dim rollerRadius As Double = (1.005 * s.dblRollerDiameter + 0.003 * s.Inch) / 2
            Dim maxAng As Double
            ' maxAng is the largest unwinding angle, a multiple of PI / teeth that rises in bands;
            ' 20 teeth fall in the second band, giving 12 * PI / 20, about 1.885 rad.
            If s.intNumberofTeeth < 20 Then
                maxAng = PI / s.intNumberofTeeth * 10
            ElseIf s.intNumberofTeeth < 30 Then
                maxAng = PI / s.intNumberofTeeth * 12
            ElseIf s.intNumberofTeeth < 50 Then
                maxAng = PI / s.intNumberofTeeth * 14
            ElseIf s.intNumberofTeeth < 70 Then
                maxAng = PI / s.intNumberofTeeth * 14
            ElseIf s.intNumberofTeeth < 90 Then
                maxAng = PI / s.intNumberofTeeth * 15
            Else
                maxAng = PI / s.intNumberofTeeth * 19
            End If
            Dim invPnts(1) As Double
            Dim seatPnts(1) As Double
            Dim myPoints As PointF() = Nothing
            ' With Involute_Precision 0 the step is maxAng / 50, so sampling from 8 steps up to
            ' maxAng gives about 43 points; higher precision divides the step further.
            Dim stepAng As Double = maxAng / 50 / (objOptions.Involute_Precision + 1)
            Dim ang1, ang2, avgAng, cx, cy, halfPitch As Double
            Dim revPnts As Double()
            Dim idx As Short
            Dim endAng As Double
            Dim lastIdx, mirrorIdx As Short
            Dim arcLen As Double

            ' arcLen equals myAng * pitchRadius, the string length unwound, so each point is the
            ' involute of the pitch circle. The first point fills the two initial slots and later
            ' points grow the array by a pair.
            For myAng As Double = stepAng * 8 To maxAng Step stepAng
                If myAng > stepAng * 8 Then ReDim Preserve invPnts(invPnts.Length + 1)
                arcLen = myAng / (2 * PI) * (PD * PI)
                invPnts(invPnts.Length - 2) = Sin(myAng) * pitchRadius - Cos(myAng) * arcLen
                invPnts(invPnts.Length - 1) = Cos(myAng) * pitchRadius + Sin(myAng) * arcLen
            Next

            halfPitch = PI / s.intNumberofTeeth
            Dim i As Short
            Dim toothAng As Double
            ' Pairs from index 2 up to about half the array are examined. For each one, the
            ' directions of the next two segments (in degrees from CalculateLineAngle) are
            ' averaged. The point is then moved rollerRadius along the direction 90 degrees
            ' clockwise of that average.
            For i = 2 To CShort(invPnts.Length / 2 - 1) Step 2
                ang1 = Formulas.CalculateLineAngle(invPnts(i), invPnts(i + 1), invPnts(i + 2), invPnts(i + 3))
                ang2 = Formulas.CalculateLineAngle(invPnts(i + 2), invPnts(i + 3), invPnts(i + 4), invPnts(i + 5))
                avgAng = (ang1 + ang2) / 2
                cx = invPnts(i) + Cos((avgAng - 90) * (PI / 180)) * rollerRadius
                cy = invPnts(i + 1) + Sin((avgAng - 90) * (PI / 180)) * rollerRadius
                ' toothAng is the offset point's angle from the Y axis in degrees, e.g. 9 degrees
                ' is the limit for 20 teeth; kept points are stored with X negated.
                toothAng = 90 - Formulas.CalculateLineAngle(0, 0, cx, cy)
                If toothAng < halfPitch / (PI / 180) Then
                    If i > 2 Then ReDim Preserve seatPnts(seatPnts.Length + 1)
                    seatPnts(i - 2) = -cx
                    seatPnts(i - 1) = cy
                End If
            Next

            ' Reverses the pair order and drops the last kept pair: seat pairs P0, P1, P2 become
            ' P1, P0.
            ReDim revPnts(seatPnts.Length - 3)
            idx = CShort(seatPnts.Length - 3)
            For k As Short = 0 To CShort(seatPnts.Length - 4) Step 2
                revPnts(idx) = seatPnts(k + 1)
                revPnts(idx - 1) = seatPnts(k)
                idx = CShort(idx - 2)
            Next

            ' Both points share an X, so the measured line is vertical; a result of 90 or 270
            ' degrees ends as endAng = 85 degrees, converted to radians and split into 20 steps.
            endAng = -Formulas.CalculateLineAngle(revPnts(revPnts.Length - 2), revPnts(revPnts.Length - 1), revPnts(revPnts.Length - 2), pitchRadius)
            If endAng = -270 Then endAng = -90
            endAng = Abs(endAng) - 5
            endAng *= PI / 180
            stepAng = endAng / 20
            ' Seat points lie on a circle of rollerRadius about (0, pitchRadius), swinging from
            ' endAng down towards the lowest point; Y goes in the last slot and X in the one
            ' before.
            For seatAng As Double = endAng To 0 Step -stepAng
                ReDim Preserve revPnts(revPnts.Length + 1)
                revPnts(revPnts.Length - 1) = Cos(seatAng) * -rollerRadius + pitchRadius
                revPnts(revPnts.Length - 2) = Sin(seatAng) * -rollerRadius + 0
            Next
            ' The seat bottom (0, pitchRadius - rollerRadius) is appended explicitly because a
            ' Double Step loop can stop just short of 0.
            ReDim Preserve revPnts(revPnts.Length + 1)
            revPnts(revPnts.Length - 1) = pitchRadius - rollerRadius
            revPnts(revPnts.Length - 2) = 0

            'mirror the profile about the tooth center line
            lastIdx = CShort(revPnts.Length - 1)
            ' The array grows to 2 * lastIdx values, so the seat bottom pair is shared, not
            ' copied; earlier pairs follow in reverse with X negated. Pairs P0, P1, P2 (lastIdx 5)
            ' become P0, P1, P2, P1', P0' in 10 values.
            ReDim Preserve revPnts(lastIdx * 2 - 1)
            mirrorIdx = 1
            For j As Integer = lastIdx - 2 To 1 Step -2
                revPnts(lastIdx + mirrorIdx) = -revPnts(j - 1)
                revPnts(lastIdx + mirrorIdx + 1) = revPnts(j)
                mirrorIdx = CShort(mirrorIdx + 2)
            Next
            Return revPnts
        End Get
    End Property

    ''' <summary>
    ''' Draws every tooth gap from the myDB profile. Each copy is rotated by tooth * 2*PI / teeth
    ''' plus the mate-compensation angle, shifted to the assembly position, scaled and turned by the
    ''' view angles in RotatePoint3d. It is then divided by s.Inch and drawn as a curve with tension
    ''' 0.2.
    ''' </summary>
    Public Sub DrawToothCutCycloidalTangential(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim myPoints(-1) As PointF
        Dim Y0 As Double = -myAP.dblY
        Dim X0 As Single = CSng(myAP.dblX)
        Dim Z0 As Single = CSng(myAP.dblZ)
        Dim px, py, firstX, firstY, lastX, lastY, startX, startY, prevX, prevY As Double
        Dim dbPoints As Double() = myDB(s)
        Dim tooth As Short
        Dim myRot As Single
        Dim myAng As Double
        Dim idx As Integer

        ' myPoints gets one entry per profile pair here; the loop below rewrites every entry for
        ' each tooth.
        For idx = 0 To dbPoints.Length - 1 Step 2
            AddPoint(myPoints, dbPoints(idx), dbPoints(idx + 1), Scale)
        Next
        myRot = myAP.sngMateCompensateAngle
        For tooth = 0 To CShort(s.intNumberofTeeth - 1)
            myAng = tooth / s.intNumberofTeeth * PI * 2
            myAng += myRot
            For k As Integer = 0 To CShort(myPoints.Length - 1) * 2 Step 2
                ' Rotates the profile point clockwise by myAng: x' = x cos + y sin, y' = y cos - x
                ' sin.
                px = dbPoints(k) * Cos(myAng) + dbPoints(k + 1) * Sin(myAng)
                py = -(dbPoints(k) * Sin(myAng) - dbPoints(k + 1) * Cos(myAng))
                If k = 0 Then
                    firstX = px
                    firstY = py
                Else
                    lastX = px
                    lastY = py
                    If tooth = 0 Then
                        startX = px
                        startY = py
                    End If
                End If
                ' Translation and scale come before the view rotation, and the division by s.Inch
                ' comes after it.
                px = (px + X0) * Scale
                py = (py + Y0) * Scale
                Dim rx As Single = CSng(px)
                Dim ry As Single = CSng(py)
                Dim rz As Single = Z0 * Scale
                RotatePoint3d(rx, ry, rz, sngEW, sngNS, 1)
                py = ry
                px = rx
                myPoints(CInt(k / 2)).X = CSng(px / s.Inch)
                myPoints(CInt(k / 2)).Y = CSng(py / s.Inch)
            Next
            DrawCurveCI(G, myPen, myPoints, 0.2)
            prevX = firstX
            prevY = firstY
        Next
    End Sub

    ''' <summary>
    ''' Chooses the revolve routine by chain type. The cycloidal-tangential flag is checked first,
    ''' then the special ASA geometry, then Chain_Number ranges: 1 to 28 ANSI, below 45 (including 0
    ''' and negatives) single-strand ASME, 45 to 66 DIN, 67 to 83 multi-strand B29, and 84 up ANSI.
    ''' Each branch passes instance 999 and myAP.sngMateCompensateAngle in place of Rotation.
    ''' </summary>
    Public Sub DrawSprocket(ByVal g As Graphics, ByVal S As Sprocket, ByVal myAP As AssyPosition, ByVal mInstance As Integer, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        If S.Cycloidal_Tangential Then
            RevolveSprocketCycloidalTangential(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        ElseIf S.Chain_Number = ChainNumber.Special_geometry_ASA Then
            RevolveSprocketANSI(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        ElseIf S.Chain_Number > 0 And S.Chain_Number <= 28 Then
            RevolveSprocketANSI(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        ElseIf S.Chain_Number < 45 Then
            RevolveSprocketASME(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        ElseIf S.Chain_Number >= 45 And S.Chain_Number < 67 Then
            RevolveSprocketDIN(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        ElseIf S.Chain_Number >= 67 And S.Chain_Number <= 74 Then
            RevolveSprocketASME_B92_10_15(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        ElseIf S.Chain_Number >= 75 And S.Chain_Number <= 83 Then
            RevolveSprocketASME_B92_10_15(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        ElseIf S.Chain_Number >= 84 Then
            RevolveSprocketANSI(S, myAP, 999, g, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        End If
        ' The ranges above cover every chain number, so the hub is drawn over whichever body was
        ' drawn.
        DrawHub(g, S, myAP, 0, 0, 0, sngEW, sngNS, Scale, myPen, 0)
    End Sub

    ''' <summary>
    ''' Draws the ANSI tooth gaps centred on the +X axis at the pitch radius. Each gap has an arc
    ''' about (PD/2 - V, W) ending at the tip, a straight flank, an arc about (PD/2 + T, -M), and
    ''' the seat arc of dblSeatRadius about (PD/2, 0). The mirrored flank pieces follow, then the
    ''' tip land along the OD.
    ''' </summary>
    Private Sub DrawToothCutANSI(ByVal g As Graphics, ByVal S As Sprocket, ByVal myAP As AssyPosition, ByVal mInstance As Integer, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'this sub draws the cutout teeth on ANSI chains
        Dim tipX, tipY, tipX2, tipY2, angA, angB, angTip, ang2, ang As Single
        ' dist is the distance from the sprocket centre to (PD/2 - V, W); angB is that point's
        ' angle above the X axis, and angTip = angB - angA places the tip on the OD circle.
        Dim dist As Single = CSng(Sqrt(S.W ^ 2 + (S.dblPitchDiameter / 2 - S.V) ^ 2))
        angA = CSng(Formulas.ObliqueTriangleSolveA(S.F, S.OD / 2, dist))
        angB = CSng(Asin(S.W / dist))
        angTip = angB - angA
        Dim i As Integer
        Dim DrawScale As Single = 1
        Dim Y0 As Double = -myAP.dblY
        tipY = CSng(Sin(angTip) * S.OD / 2)
        tipX = CSng(Cos(angTip) * S.OD / 2)
        For i = 0 To S.intNumberofTeeth - 1
            ang = CSng(2 * PI / S.intNumberofTeeth * i + Rotation)
            ' dbl41Adder is added to the X of each profile point, shifting the gap outline
            ' radially; angles a and b are in degrees.
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 - S.V + S.F * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, S.W - S.F * Cos((S.a - S.b) * (PI / 180)), tipX + S.dbl41Adder, tipY, S.dblPitchDiameter / 2 - S.V + S.dbl41Adder, S.W, myAP.dblX, Y0, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale, 1)
            DrawLine3dRev1(g, myPen, S.dblPitchDiameter / 2 - S.V + S.F * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, S.W - S.F * Cos((S.a - S.b) * (PI / 180)), 0, S.dblPitchDiameter / 2 + S.T - S.E * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, S.E * Cos((S.a - S.b) * (PI / 180)) - S.M, 0, myAP.dblX, Y0, z, sngEW, sngNS, ang, Scale / DrawScale, 1)
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 + S.T - S.E * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, S.E * Cos((S.a - S.b) * (PI / 180)) - S.M, S.dblPitchDiameter / 2 - S.dblSeatRadius * Sin(S.a * (PI / 180)) + S.dbl41Adder, S.dblSeatRadius * Cos(S.a * (PI / 180)), S.dblPitchDiameter / 2 + S.T + S.dbl41Adder, -S.M, myAP.dblX, Y0, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 - S.dblSeatRadius * Sin(S.a * (PI / 180)) + S.dbl41Adder, S.dblSeatRadius * Cos(S.a * (PI / 180)), S.dblPitchDiameter / 2 - S.dblSeatRadius * Sin(S.a * (PI / 180)) + S.dbl41Adder, -(S.dblSeatRadius * Cos(S.a * (PI / 180))), S.dblPitchDiameter / 2 + S.dbl41Adder, 0, myAP.dblX, Y0, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 - S.dblSeatRadius * Sin(S.a * (PI / 180)) + S.dbl41Adder, -(S.dblSeatRadius * Cos(S.a * (PI / 180))), S.dblPitchDiameter / 2 + S.T - S.E * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, -(S.E * Cos((S.a - S.b) * (PI / 180)) - S.M), S.dblPitchDiameter / 2 + S.T + S.dbl41Adder, S.M, myAP.dblX, Y0, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)
            DrawLine3dRev1(g, myPen, S.dblPitchDiameter / 2 + S.T - S.E * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, -S.E * Cos((S.a - S.b) * (PI / 180)) + S.M, 0, S.dblPitchDiameter / 2 - S.V + S.F * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, -S.W + S.F * Cos((S.a - S.b) * (PI / 180)), 0, myAP.dblX, Y0, z, sngEW, sngNS, ang, Scale / DrawScale, 1)
            DrawArc3dByCSE(g, myPen, "Z", tipX + S.dbl41Adder, -tipY, S.dblPitchDiameter / 2 - S.V + S.F * Sin((S.a - S.b) * (PI / 180)) + S.dbl41Adder, -S.W + S.F * Cos((S.a - S.b) * (PI / 180)), S.dblPitchDiameter / 2 - S.V + S.dbl41Adder, -S.W, myAP.dblX, Y0, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)
            ' The tip land runs about the origin on the OD circle, from the tip at angTip to the
            ' next gap's tip at 2*PI / teeth - angTip.
            ang2 = CSng(2 * PI / S.intNumberofTeeth - angTip)
            tipY2 = CSng(Sin(ang2) * S.OD / 2)
            tipX2 = CSng(Cos(ang2) * S.OD / 2)
            DrawArc3dByCSE(g, myPen, "Z", tipX, tipY, tipX2, tipY2, 0, 0, myAP.dblX, Y0, z, sngEW, sngNS, CSng(ang / (PI / 180)), CShort(S.intNumberofTeeth), Scale / DrawScale, 1)
        Next
    End Sub
End Class
