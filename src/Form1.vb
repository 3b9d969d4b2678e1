' Declares the main window's controls and its private state. The controls are menu items, a save
' dialog, image lists and a combo box. The state covers mouse buttons, edge grabbing, dragging,
' tethering, expansion and feature messages. The constructor builds the controls through
' InitializeComponent, and Dispose releases the designer's component container before the base
' form tears down.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's Dispose run even when disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call (disposing True), not
            ' during finalization. The null check covers a form whose designer added no
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls with Handles clauses. Each field stays
    ''' Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents mnuCreateTextFile As ToolStripMenuItem
    Friend WithEvents mnuCreateCSVFile As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents mnuToolsCADToolsDrawSpline As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents mnuToolsOpenInstallFolder As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuHelpHelp As ToolStripMenuItem
    Friend WithEvents mnuHelpGearTraxManual As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents RegistrationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents AboutGearTraxToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImageList2 As ImageList
    Friend WithEvents mnuToolsGeneralOptions As ToolStripMenuItem
    Friend WithEvents mnuHelpLicense As ToolStripMenuItem
    Friend WithEvents mnuHelpMediaPage As ToolStripMenuItem
    Friend WithEvents ImageListPlanets As ImageList
    Friend WithEvents CreateAnInvoluteXYFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYExcel As ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYText As ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYCSV As ToolStripMenuItem
    Friend WithEvents CreateAXYZSurfaceFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYZSurfaceFileText As ToolStripMenuItem
    Friend WithEvents mnuHelpCheckForUpdate As ToolStripMenuItem
    Friend WithEvents mnuFileSaveAsAssembly As ToolStripMenuItem
    Friend WithEvents ImageListSW As ImageList
    Friend WithEvents ImageListDXF As ImageList
    Friend WithEvents Combo1 As ComboBox

    ''' <summary>
    ''' -1 marks that no save type has been chosen yet.
    ''' </summary>
    Private iCurrentSaveType As Short = -1
    Private RightEdge, BottomEdge, TopEdge As Short

    Private ResizeBy As ResizeGTX

    Private sngMouseDownX As Single
    Private sngMouseDownY As Single

    ''' <summary>
    ''' One flag per mouse button (middle, right, left), so each button's held state is tracked
    ''' separately.
    ''' </summary>
    Private blnMMouseDown As Boolean
    Private blnRMouseDown As Boolean
    Private blnLMouseDown As Boolean

    Private m_Image As Bitmap

    ' Set by PIX_MouseMove when the pointer is within the grab band of an edge; read by MouseDown.
    Private OverTopEdge, OverBottomEdge, OverLeftEdge, OverRightEdge As Boolean
    ' PIX width and height, cached by PIX_Resize.
    Private FWID, FHI As Integer
    ' True from a press on the title band until the mouse is released; MouseMove then moves the form.
    Private Dragging As Boolean
    ' Height of this window when the graphics window was first tethered under it; 0 when untethered.
    Private bg As Integer

    Private myTextAtStart As String = ""

    ''' <summary>
    ''' Created together with the form and public, so other code can add to it without a null check.
    ''' A Visual Basic Collection indexes from 1.
    ''' </summary>
    Public colActive As New Collection

    ''' <summary>
    ''' Public so other code can read the expanded state; the window starts collapsed.
    ''' </summary>
    Public IsExpanded As Boolean = False
    Private FormStartY As Integer = 0
    Private StartY As Integer = 0
    Private myMouseTBLoation As Point
    Private myLocationAtMinimize As Point

    Private blnSpurActiveCAD As Boolean
    Private blnSpurActivePlanet As Boolean
    Private blnSpurActiveHub As Boolean
    Private blnSpurActiveBalance As Boolean
    Private blnSpurActiveInspect As Boolean
    Private blnSpurActiveSizing As Boolean
    Private blnSpurActiveOptions As Boolean

    ''' <summary>
    ''' The path is fixed once, when the field is initialized, from the executable's startup folder,
    ''' so it does not depend on the current directory.
    ''' </summary>
    Private updaterModulePath As String = System.IO.Path.Combine(Application.StartupPath, "GearTrax Updater.exe")
    ' Constants for feature checks.
    Private Const strPROFeature As String = "This is a PRO feature and cannot be changed because the standard version is active."
    Private Const strPDisabledFeature As String = "CAD functions are disabled for this type of registration."

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field is Nothing until
    ''' it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
