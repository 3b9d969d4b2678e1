' Draws a small 3D axis triad of red, green and blue arrows, each with a letter-like glyph past
' its tip. It does this by passing line segments in the triad's own coordinates to DrawLine3dRev2,
' together with the shared position, view angles sngEW and sngNS, and scale. Every segment call
' passes the enum's DepthMode value.
Imports System.Math
Imports System.Drawing.Drawing2D

Module DrawRoutines


  ''' <summary>
  ''' The Direction argument of DrawLine3dRev2: the sign its rotation is taken with.
  ''' </summary>
  Public Enum DepthMode As Short
    CR_CT = 1
  End Enum

  ''' <summary>
  ''' Draws nothing unless DefaultGTX.PROMode is set, g is non-null and g.DpiX can be read. The
  ''' three pens are created here and disposed after the last segment.
  ''' </summary>
  Public Sub DrawXYZTriad(ByVal g As Graphics, ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal sngEW As Single,
      ByVal sngNS As Single, ByVal sngArrowScale As Single, ByVal Scale As Single)

    Dim dblDpiX As Double
    Dim penR, penB, penG As Pen
    Dim sngArrowHeadFactor As Single

    If Not DefaultGTX.PROMode Then
      Exit Sub
    End If

    If g Is Nothing = True Then Exit Sub

    Try
      dblDpiX = g.DpiX
    Catch ex As Exception
      Exit Sub
    End Try

    ' Pen width is the reciprocal of the horizontal resolution, e.g. 1/96 ≈ 0.0104 at 96 DPI.
    penR = New Pen(Color.Red, 1 / dblDpiX)
    penG = New Pen(Color.Green, 1 / dblDpiX)
    penB = New Pen(Color.Blue, 1 / dblDpiX)

    ' Arrow length is divided by the drawing scale before the segment coordinates are built. For
    ' example, sngArrowScale 2 with Scale 4 gives 0.5, so each shaft ends at 0.4 and each head tip
    ' sits at 0.5.
    sngArrowScale /= Scale
    ' Arrowhead half-width is 8% of the arrow length; with arrow length 0.5 the barbs end 0.04
    ' either side of the shaft.
    sngArrowHeadFactor = 0.08F

    ' The position's Y is negated once here and passed in that form to every segment.
    Y = -Y

    ' Each arrow is a shaft to 0.8, two barbs from the tip at 1.0 back to 0.8, and a base line
    ' joining the barbs. The crossed pair after the red arrow forms an X between 1.1 and 1.25
    ' along the axis, 0.15 either side of it.
    DrawLine3dRev2(g, penR, 0, 0, 0, 0.8 * sngArrowScale, 0, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penR, sngArrowScale, 0, 0, 0.8 * sngArrowScale, sngArrowHeadFactor * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penR, sngArrowScale, 0, 0, 0.8 * sngArrowScale, -sngArrowHeadFactor * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penR, 0.8 * sngArrowScale, sngArrowHeadFactor * sngArrowScale, 0, 0.8 * sngArrowScale, -sngArrowHeadFactor * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penR, 1.25 * sngArrowScale, -0.15 * sngArrowScale, 0, 1.1 * sngArrowScale, 0.15 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penR, 1.25 * sngArrowScale, 0.15 * sngArrowScale, 0, 1.1 * sngArrowScale, -0.15 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)

    ' The green arrow points along negative Y. Its last three lines form a Y glyph whose two arms
    ' meet at -1.25 and whose stem runs on to -1.1.
    DrawLine3dRev2(g, penG, 0, 0, 0, 0, -0.8 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penG, 0, -1 * sngArrowScale, 0, sngArrowHeadFactor * sngArrowScale, -0.8 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penG, 0, -1 * sngArrowScale, 0, -sngArrowHeadFactor * sngArrowScale, -0.8 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penG, sngArrowHeadFactor * sngArrowScale, -0.8 * sngArrowScale, 0, -sngArrowHeadFactor * sngArrowScale, -0.8 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penG, -0.1 * sngArrowScale, -1.4 * sngArrowScale, 0, 0, -1.25 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penG, 0.1 * sngArrowScale, -1.4 * sngArrowScale, 0, 0, -1.25 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penG, 0, -1.25 * sngArrowScale, 0, 0, -1.1 * sngArrowScale, 0, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)

    ' The blue arrow's head and glyph lie in the Y-Z plane, with X held at 0 throughout.
    DrawLine3dRev2(g, penB, 0, 0, 0, 0, 0, 0.8 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penB, 0, 0, 1 * sngArrowScale, 0, -sngArrowHeadFactor * sngArrowScale, 0.8 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penB, 0, 0, 1 * sngArrowScale, 0, sngArrowHeadFactor * sngArrowScale, 0.8 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penB, 0, -sngArrowHeadFactor * sngArrowScale, 0.8 * sngArrowScale, 0, sngArrowHeadFactor * sngArrowScale, 0.8 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penB, 0, -0.15 * sngArrowScale, 1.1 * sngArrowScale, 0, -0.15 * sngArrowScale, 1.25 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    DrawLine3dRev2(g, penB, 0, 0.15 * sngArrowScale, 1.1 * sngArrowScale, 0, 0.15 * sngArrowScale, 1.25 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    ' The glyph's diagonal joins opposite ends of the two strokes at y ±0.15. Its direction flips
    ' when sngEW exceeds 180, mirroring the glyph across the Z axis.
    If sngEW > 180 Then
      DrawLine3dRev2(g, penB, 0, -0.15 * sngArrowScale, 1.1 * sngArrowScale, 0, 0.15 * sngArrowScale, 1.25 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    Else
      DrawLine3dRev2(g, penB, 0, 0.15 * sngArrowScale, 1.1 * sngArrowScale, 0, -0.15 * sngArrowScale, 1.25 * sngArrowScale, 0.0!, 0.0!, X, Y, Z, sngEW, sngNS, 0.0!, Scale, DepthMode.CR_CT)
    End If

    penR.Dispose()
    penB.Dispose()
    penG.Dispose()

  End Sub

End Module
