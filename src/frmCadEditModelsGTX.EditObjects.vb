' Holds the form's editing state: working copies of spur, spline and bevel models with their
' assembly positions, created along with the form, plus the form's construction and disposal.
Imports GearTrax.AssemblyGTX
Imports GearTrax.ModelGTX
Imports GearTrax.Bevel
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    Dim mySpurRevising As New Spur("mySpur")
    Dim myAP As New AssyPosition("myAssy")
    Dim mySplineEXT As New SplineExternal("mySplineEXT")
    Dim mySplineINT As New SplineInternal("mySplineINT")
    Dim myBevelEditAssy As New AssemblyGTX
    Dim myHoldEditAssy As New AssemblyGTX
    Dim myAPbevel01 As New AssyPosition("myBevelAssy01")
    Dim myAPbevel02 As New AssyPosition("myBevelAssy02")
    ''' <summary>
    ''' Unlike the other model fields, these two bevels are Public, so code outside the form can
    ''' reach them.
    ''' </summary>
    Public myBevelEdit01 As New Bevel("myBevelEdit01")
    Public myBevelEdit02 As New Bevel("myBevelEdit02")
    Private strName As String = ""
    Private strActivePartName As String = ""
    Private blnLegacy As Boolean = False
    Private strInternalIDEdit As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
