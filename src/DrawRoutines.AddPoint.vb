' Scales X and Y by Scale into a single-precision PointF, then appends it to the array or
' overwrites a given slot.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Math

Partial Module DrawRoutines

    Sub AddPoint(ByRef objPoints() As PointF, ByVal X As Double, ByVal Y As Double, ByVal Scale As Double)

        Dim i As Integer

        Dim Xp As Single = CSng(X * Scale)
        Dim Yp As Single = CSng(Y * Scale)

        ' Nothing leaves i at 0, so ReDim creates one slot; a 3-point array gets index 3.
        If objPoints IsNot Nothing Then i = objPoints.Length

        ReDim Preserve objPoints(i)

        objPoints(i) = New PointF(Xp, Yp)

    End Sub

    Sub AddPointByIndex(ByRef objPoints() As PointF, ByVal Index As Short, ByVal X As Double, ByVal Y As Double, ByVal Scale As Double)

        Dim Xp As Single = CSng(X * Scale)
        Dim Yp As Single = CSng(Y * Scale)

        ' Index must already be in bounds; no resizing happens here.
        objPoints(Index) = New PointF(Xp, Yp)

    End Sub

End Module
