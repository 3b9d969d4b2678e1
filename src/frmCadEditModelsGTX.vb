' Declares part of a Windows form for editing gear data in SolidWorks: a property grid, tab pages,
' and text and combo boxes for DIN, AGMA/ANSI and ISO tolerance values. It also declares the
' private state that holds the SolidWorks application object and the part document being edited.
Imports SldWorks
Imports SwConst
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Tolerances As System.Windows.Forms.TabPage
    Friend WithEvents PropertyGrid As System.Windows.Forms.TabPage
    Friend WithEvents grdEditSpur As System.Windows.Forms.PropertyGrid
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each standard has a text box paired with a combo box whose name ends in Revised.
    ''' </summary>
    Friend WithEvents txtDINToleranceSeries As System.Windows.Forms.TextBox
    Friend WithEvents txtDINAllowanceSeries As System.Windows.Forms.TextBox
    Friend WithEvents cboSpurDINSeriesToleranceRevised As System.Windows.Forms.ComboBox
    Friend WithEvents cboSpurDINSeriesAllowanceRevised As System.Windows.Forms.ComboBox
    Friend WithEvents txtANSIToleranceCode As System.Windows.Forms.TextBox
    Friend WithEvents cboSpurAGMAToleranceCodeRevised As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox11 As Windows.Forms.GroupBox
    Friend WithEvents txtSpurISOPitchesRevised As Windows.Forms.TextBox
    Friend WithEvents txtISOPitches As Windows.Forms.TextBox
    Friend WithEvents Label93 As Windows.Forms.Label
    Friend WithEvents txtISOAccuracyGrade As Windows.Forms.TextBox
    Friend WithEvents cboISOAccuracyGradeRevised As Windows.Forms.ComboBox
    Friend WithEvents Label89 As Windows.Forms.Label

#Region "Initialize Variables"

    Private myAPHold As AssyPosition

    ''' <summary>
    ''' Both flags start as False until the form's code sets them.
    ''' </summary>
    Private blnSpurPinionActive As Boolean
    Private blnBevelPinionActive As Boolean

    ''' <summary>
    ''' Because this is typed as Object, every member call on it is late-bound and checked only at
    ''' run time.
    ''' </summary>
    Private objCadDOC As Object

    Private enmCrowningHold As Spur.Crowning

    ''' <summary>
    ''' Both SolidWorks references stay Nothing until they are assigned, so using them earlier
    ''' throws a NullReferenceException.
    ''' </summary>
    Private objCAD As SldWorks.SldWorks
    Private objCadEditPart As ModelDoc2

#End Region

End Class
