' Rotates points for drawing. The 2D routines turn a point about a center by an angle in degrees
' and hand back its offset from that center through the ByRef arguments. The 3D routines chain
' axis rotations: an optional spin and mate tilt, then east-west and north-south view angles. None
' of them share state, and degree angles are converted with Rpd or PI/180.
Imports System.Math
Imports System.Security.AccessControl
Imports System.Drawing.Drawing2D
Imports GearTrax.Utilities

Partial Module DrawRoutines

    Public Sub RotatePointSNG(ByRef X As Single, ByRef Y As Single, ByVal Xc As Single, ByVal Yc As Single, ByVal AngleDEG As Single)

        ' Rotate
        Dim XNew As Single, YNew As Single

        ' The center is not added back, so the output is relative to (Xc,Yc). With center 0,0 and
        ' 90 degrees, (1,0) becomes (0,-1), which is counterclockwise only when y points down.
        XNew = (Cos(AngleDEG * (PI / 180.0#)) * (X - Xc) + Sin(AngleDEG * (PI / 180.0#)) * (Y - Yc)) '(ccw)
        YNew = (Cos(AngleDEG * (PI / 180.0#)) * (Y - Yc) - Sin(AngleDEG * (PI / 180.0#)) * (X - Xc)) '(ccw)

        ' Both new values are computed before either ByRef argument is overwritten, because YNew
        ' still needs the original X.
        X = XNew
        Y = YNew

    End Sub

    Public Sub RotatePointSNGRev1(ByRef X As Single, ByRef Y As Single, ByVal Xc As Single, ByVal Yc As Single, ByVal AngleDEG As Single)

        ' Rotate
        Dim XNew As Single, YNew As Single

        ' This is the same arithmetic as RotatePointSNG and gives identical results.
        XNew = (Cos(AngleDEG * (PI / 180.0#)) * (X - Xc) + Sin(AngleDEG * (PI / 180.0#)) * (Y - Yc)) '(ccw)
        YNew = (Cos(AngleDEG * (PI / 180.0#)) * (Y - Yc) - Sin(AngleDEG * (PI / 180.0#)) * (X - Xc)) '(ccw)

        X = XNew
        Y = YNew

    End Sub

    Public Sub RotatePointDBL(ByRef X As Double, ByRef Y As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal AngleDEG As Single)

        ' Rotate
        Dim XNew As Double, YNew As Double

        ' The coordinates are Double, but the angle arrives as Single, so its precision limits the
        ' result.
        XNew = (Cos(AngleDEG * (PI / 180.0#)) * (X - Xc) + Sin(AngleDEG * (PI / 180.0#)) * (Y - Yc)) '(ccw)
        YNew = (Cos(AngleDEG * (PI / 180.0#)) * (Y - Yc) - Sin(AngleDEG * (PI / 180.0#)) * (X - Xc)) '(ccw)

        X = XNew
        Y = YNew

    End Sub

    Public Sub RotatePoint3d(ByRef X As Single, ByRef Y As Single, ByRef Z As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Double)

        Dim a As Single, B As Single, c As Single, d As Single, E As Single
        Dim f As Single 'sines
        Dim g As Single
        ' cosines
        ' Form quats
        f = -Sin(sngNS * Rpd)
        g = Cos(sngNS * Rpd)
        d = Sin(sngEW * Rpd)
        E = Cos(sngEW * Rpd)
        ' 1. Rotate - NS about z axis
        ' 2. Rotate - EW about y axis
        ' 1. Rotate x & y about z
        a = X * E - Z * -d
        ' With d and E taken from the EW angle, a = X·cos + Z·sin and c = X·sin − Z·cos, which
        ' turns X and Z about the y axis.
        c = X * d + Z * -E
        ' f holds the negated sine, so B = Y·cos(NS) + c·sin(NS) tilts about the x axis. The
        ' second c is computed, but only X and Y are written back, so Z keeps its input value.
        B = Y * g - c * f
        c = Y * f + c * g
        X = a : Y = B
    End Sub

    Public Sub RotatePoint3dWithOrigin(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByRef xout As Double, ByRef yout As Double, ByRef zout As Double, ByVal xc As Double, ByVal yc As Double, ByVal zc As Double, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal myRotationRadians As Single, ByVal Scale As Single, ByVal Direction As Int16)

        Dim a As Single, B As Single, c As Single, d As Single, E As Single
        Dim f As Single 'sines
        ' cosines 
        Dim g As Single, h As Single, i As Single, j As Single

        ' 0. Rotate about z axis
        myRotationRadians *= -Direction
        ' Direction flips the sign of the angle. With pi/2, Direction 1 turns (1,0) into (0,-1),
        ' and Direction -1 turns it into (0,1).
        a = Cos(myRotationRadians) * x1 - Sin(myRotationRadians) * y1
        B = Sin(myRotationRadians) * x1 + Cos(myRotationRadians) * y1
        c = z1
        ' 0. Rotate about x axis
        i = Sin(sngMateAngle * Rpd)
        j = Cos(sngMateAngle * Rpd)
        ' This tilts the spun point about the x axis by the mate angle. d holds the new y so that
        ' c can still use the old B.
        d = B * j - c * i
        c = B * i + c * j
        B = d
        ' Copy
        x1 = a
        y1 = B
        z1 = c

        ' Form quats
        g = -Sin(sngNS * Rpd)
        h = Cos(sngNS * Rpd)
        E = Sin(sngEW * Rpd)
        f = Cos(sngEW * Rpd)
        ' 1. Rotate - NS about z axis
        ' 2. Rotate - EW about y axis
        ' 1. Rotate x & y about z
        xout = x1 * f - (z1 + zc) * E
        c = x1 * E + (z1 + zc) * f   ' c = z
        yout = B * h - c * g
        zout = B * g + c * h

    End Sub

End Module ' DrawRoutines
