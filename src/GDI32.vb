' Exposes the gdi32 BitBlt function as a shared method, so managed code can copy pixel rectangles
' between device contexts.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public Class GDI32
    <DllImport("gdi32.dll")>
    Public Shared Function BitBlt(hdcDest As IntPtr, nXDest As Integer, nYDest As Integer, nWidth As Integer, nHeight As Integer,
                                  hdcSrc As IntPtr, nXSrc As Integer, nYSrc As Integer, dwRop As Integer) As Boolean
    End Function
End Class
