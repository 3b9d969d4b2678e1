' Runs the main graphics window. Main starts it, and Load runs once to check registration, wire up
' painting and open any .gtx file passed at launch. Each view tab keeps its own view state in
' parallel arrays indexed by tab: zoom cI, pixel origin sngZeroX/sngZeroY, and rotation angles
' sngNS/sngEW. picScreen_Paint reads and normalizes that state, then draws every assembly
' position. Resize and ResizeEnd re-fit the line-of-action views and reposition the toolbar.
' FormClosing saves options, releases a network license and stores the window placement.
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmGearTrax
    Inherits System.Windows.Forms.Form

    Dim OverRightEdgeGFX, OverBottomEdgeGFX, OverLeftEdgeGFX, OverTopEdgeGFX As Boolean
    Dim RightEdge, BottomEdge, TopEdge As Int16
    ''' <summary>
    ''' While this is anything but ResizeGTX.Nope, picScreen_Paint draws only the frame controls and
    ''' returns before drawing any gears.
    ''' </summary>
    Private ResizeBy As ResizeGTX
    ''' <summary>
    ''' When one of these is Checked, Resize re-fits the line-of-action view (False for
    ''' normal-to-cutter, True for transverse) and then clears it, so the re-fit happens on one
    ''' resize.
    ''' </summary>
    Private tlsNormalToCutterChecked, tlsTransverseViewChecked As CheckState

    Private tlsZoomAreaCheckState, tlsZoomInOutCheckState, tlsRotateTheViewCheckState As CheckState
    Private tlsPanCheckState, tlsDriveCheckState As CheckState

    Public blnStarting As Boolean = True
    Public LinkedID As String = ""
    Public SizingMode As Boolean = False
    ''' <summary>
    ''' Zero means not measured yet; Load sets it to DpiX / 96. For example, 144 dpi gives 1.5, so
    ''' the 800 px minimum width becomes 1200 px.
    ''' </summary>
    Public DPIFactor As Single = 0

    Private m_Image As Bitmap
    Public blnCreatingModel As Boolean = False
    Public blnLoadingRegistrationFromMenu As Boolean = False

    ''' <summary>
    ''' Zoom factor per view tab, indexes 0 to 9; paint replaces a zero with 1 before using it.
    ''' </summary>
    Public cI() As Single = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
    Private lastCI As Single
    Private cIx, cIy As Single

    Private sngFitScale As Single
    ''' <summary>
    ''' Per-tab origin in pixels and view angles in degrees; paint re-centres an origin of (0,0) and
    ''' wraps angles by one turn.
    ''' </summary>
    Public sngZeroX(10) As Single
    Public sngZeroY(10) As Single
    Public sngNS(10) As Single
    Public sngEW(10) As Single
    ''' <summary>
    ''' Overwritten with the device DPI on every full paint.
    ''' </summary>
    Private sngX As Single = 96
    Private sngY As Single = 96

    Public blnRedraw, blnStop As Boolean

    Private blnMMouseDown, blnRMouseDown, blnLMouseDown, blnZoomBox As Boolean
    Public m_blnLoadingOptions As Boolean
    Private m_pntMouseDown As Point
    Private sngLastX As Single
    Private sngLastY As Single
    Private sngLastNS As Single
    Private sngLastEW As Single
    Private sngMouseDownX As Single
    Private sngMouseDownY As Single
    ''' <summary>
    ''' Assigned the Graphics of the current paint event.
    ''' </summary>
    Public g As Graphics

    Private sngArray1() As Single = {8, 4, 2, 4}
    Public sngArray2() As Single = {2, 4, 15, 4, 2, 4}
    Public sngArray5() As Single = {2, 4, 2, 4}
    Public sngArray6() As Single = {2, 4, 2, 4}
    Public sngArray3() As Single = {8, 4, 2, 4}
    Private sngArray4() As Single = {2, 4, 2, 4}

    ''' <summary>
    ''' True only between the start of gear drawing and the end of a full paint.
    ''' </summary>
    Private blnWaitForRefresh As Boolean = False

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents picScreen As System.Windows.Forms.PictureBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageListTab As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ImageListTabgs As System.Windows.Forms.ImageList
    Friend WithEvents picScreen2 As System.Windows.Forms.PictureBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog


    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Application.Run receives the form's default instance, so closing this form ends the
    ''' application.
    ''' </summary>
    <STAThread> Public Shared Sub Main()
        Application.Run(frmGearTrax)
    End Sub

    Public Sub DrawStatusText(ByVal myText As String)

        ' The local g hides the form field; anything drawn on CreateGraphics is lost on the next
        ' repaint.
        Dim g As Graphics = picScreen.CreateGraphics

        ' The previous status text is cleared only when no mouse button is held; during a drag the
        ' new text is drawn over the old.
        If blnLMouseDown Or blnMMouseDown Or blnRMouseDown Then
        Else
            picScreen.Refresh() 'Erases past Status Text drawing
        End If

        If Not blnMouseDownSmoothing Then

            Using StatusFont As New Font("Lucida Console", 8)
                ' The text sits 20 px in from the left edge and 20 px up from the bottom of
                ' picScreen.
                g.DrawString(myText, StatusFont, Brushes.Black, _
                             New PointF(20, (picScreen.Height - 20)))
            End Using

        End If
    End Sub

    Private Sub frmGearTrax_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Options are saved first, before the license logout and its message boxes can run.
        SaveOptionsGTX()
        ' The network license logout is attempted only when the registration form's serial type
        ' text equals the NetHASP enum member's name.
        If frmRegistration.cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString Then

            If objRegistration.HASPNetLogout() Then
                MessageBox.Show("Logout successful.  A network license is now available for other users.", "GearTrax", MessageBoxButtons.OK)
            Else
                MessageBox.Show("Logout was not successful.", "GearTrax", MessageBoxButtons.OK)
            End If

        End If

        ' Size and Location are stored as they are at closing.
        My.Settings.DialogSize = Me.Size
        My.Settings.DialogLocation = Me.Location
        My.Settings.Save()
    End Sub

    Private Sub frmGearTrax_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Under Mono a change of ShowInTaskbar (picScreen_Paint sets it from the tether option)
        ' makes the window anew and raises Load again; the start below runs once.
        Static blnLoaded As Boolean
        If blnLoaded Then Exit Sub
        blnLoaded = True
        Dim starr As String()
        ' Form1 is shown now and shown again at the end of Load, where TopMost is cleared on both
        ' forms.
        Form1.Show()
        ' Making picScreen2 a child of picScreen lets it sit on top of the drawing surface.
        picScreen2.Parent = picScreen

        blnStarting = True
        ' The window starts at 800 by 400 logical pixels scaled by the DPI; a DPIFactor that is
        ' already set is kept.
        If DPIFactor = 0 Then
            Using g As Graphics = Me.CreateGraphics()
                DPIFactor = g.DpiX / 96
                Me.Width = CInt(800 * DPIFactor)
                Me.Height = CInt(400 * DPIFactor)
            End Using
        End If
        Dim i As Int16

        ' Only tabs 0 to 8 are centred here; paint centres any other tab whose origin is still
        ' (0,0).
        For i = 0 To 8
            sngZeroX(i) = picScreen.Width / 2
            sngZeroY(i) = picScreen.Height / 2
        Next

        frmSplashScreen.Hide()

        frmRegistration.LoadRegistration()

        ' Without a valid registration the main menus stay disabled, and the registration dialog
        ' is shown modally unless its handle already exists.
        If frmRegistration.OK_to_Run Then
            EnableGearTrax(True)
        Else
            EnableGearTrax(False)
            If Not frmRegistration.IsHandleCreated Then frmRegistration.ShowDialog()
        End If

        ' picScreen_Paint has no Handles clause, so this AddHandler is what connects it. Load's
        ' body runs once, so it is added once.
        AddHandler picScreen.Paint, AddressOf picScreen_Paint

        CreateAssemblies()

        Form1.ResetValue(colControlsSpur)

        subZoomToFit()

        ' Outside PRO mode the graphics form is forced into tethered mode.
        If PROMode Then
            lblFormTitle.Text = "GearTraxPRO-" & My.Application.Info.Version.Major.ToString
            lblFormTitleGraphicsScreen.Text = lblFormTitle.Text

            With Form1
                .mnuPROEditCADModels.Enabled = True
                .mnuPROShowAlertReadout.Enabled = True
                .mnuToolsCreateXYExcel.Enabled = True
                .mnuToolsCreateXYText.Enabled = True
                .mnuToolsCreateXYCSV.Enabled = True
                .mnuPROToolsCreateDXFFile.Enabled = True
                .mnuToolsCreateXYZSurfaceFileText.Enabled = True
                .mnuPROEditCADModels.Enabled = True
            End With

        Else
            lblFormTitle.Text = "GearTrax-" & My.Application.Info.Version.Major.ToString
            lblFormTitleGraphicsScreen.Text = lblFormTitle.Text
            objOptions.Tether_Graphics_Form = True
        End If

        Try
            ' A file passed at launch arrives as activation data (ClickOnce) or, without it, on the
            ' command line. Any exception here is ignored and startup carries on.
            starr = If(AppDomain.CurrentDomain.SetupInformation.ActivationArguments?.ActivationData, Environment.GetCommandLineArgs().Skip(1).ToArray())
            If starr.Length > 0 Then
                Dim strFName As String
                If starr(0) <> "" Then
                    strFName = starr(0)

                    If InStr(LCase(strFName), ".gtx") Then
                        strFName = Replace(strFName, "file:///", "")
                        strFName = Replace(strFName, "%20", " ")

                        objAssemblyGearTeq.strFullAssyName = strFName

                        Form1.OpenAssembly(strFName)
                        ' The assembly folder is stored with a trailing separator, and only after
                        ' the open call returns.
                        objAssemblyGearTeq.strAssyPath = IO.Path.GetDirectoryName(strFName) & IO.Path.DirectorySeparatorChar
                    Else
                        MessageBox.Show("Could not opening file " & strFName, "GearTrax", MessageBoxButtons.OK)
                    End If

                End If
            Else
                Exit Try
            End If
        Catch ex As Exception

        End Try

        ' blnStarting stays True while any launch file is being opened.
        blnStarting = False

        UpdateTABs()
        objOptions.UpdateRecentFileList()

        Form1.Show()
        Form1.TopMost = False
        Me.TopMost = False
    End Sub

    Private Sub frmGearTrax_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Resize clears the flag after re-fitting, so ResizeEnd finds it Checked only if something
        ' sets it again in between.
        If tlsNormalToCutterChecked = CheckState.Checked Then
            subZoomToLineOfActionSpur(False)
            picScreen.Refresh()
            tlsNormalToCutterChecked = CheckState.Unchecked
        ElseIf tlsTransverseViewChecked = CheckState.Checked Then
            subZoomToLineOfActionSpur(True)
            picScreen.Refresh()
            tlsTransverseViewChecked = CheckState.Unchecked
        End If
        ' When tethered, the form cannot be narrower than 800 px scaled by DPIFactor.
        If objOptions.Tether_Graphics_Form Then
            If Me.Width < (800 * DPIFactor) Then Me.Width = CInt(800 * DPIFactor)
        End If
        ' The two window buttons are kept 40 and 80 px from the right edge, and the toolbar is
        ' centred on the form width.
        btnMaxGraphicsScreen.Left = Me.Width - 40
        btnMinGraphicsScreen.Left = Me.Width - 80
        lblFormTitleGraphicsScreen.Left = CShort(Me.Width / 2)
        myToolBars.Left = CShort((Me.Width / 2) - (myToolBars.Width / 2))
    End Sub

    Private Sub frmGearTrax_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        If tlsNormalToCutterChecked = CheckState.Checked Then
            subZoomToLineOfActionSpur(False)
            picScreen.Refresh()
        ElseIf tlsTransverseViewChecked = CheckState.Checked Then
            subZoomToLineOfActionSpur(True)
            picScreen.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Turns the picture area and the File, PRO and Tools menus on or off together.
    ''' </summary>
    Public Sub EnableGearTrax(ByVal blnEnable As Boolean)
        With Form1
            .PIX.Enabled = blnEnable
            .mnuFile.Enabled = blnEnable
            .mnuGearTraxPRO.Enabled = blnEnable
            .mnuTools.Enabled = blnEnable

        End With
    End Sub

    Public Sub SetMenuEnables()

    End Sub

    Private Sub picScreen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        MessageBox.Show("test")
    End Sub

    Private Sub picScreen_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Tab 9 has no view state of its own and borrows it from the last other tab selected. For
        ' example, after tab 3 it uses cI(3), sngZeroX(3) and the other index-3 values.
        Dim intTab As Int16 = tabGearTraxSelectedIndex
        ' While Form1.Text1 is enabled, this paint uses low involute precision and high-quality
        ' smoothing. The saved values are put back at the end of a full paint.
        Dim OldPrecision As Options.InvolutePrecision = objOptions.Involute_Precision
        Dim OldQuality As Options.Smoothing = objOptions.Image_Quality

        If Form1.Text1.Enabled Then
            objOptions.Involute_Precision = Options.InvolutePrecision.Low
            objOptions.Image_Quality = Options.Smoothing.HighQuality
        End If

        If Not tabGearTraxSelectedIndex = 9 Then tabGearTraxLastSelectedIndex = intTab
        If intTab = 9 Then intTab = tabGearTraxLastSelectedIndex
        If cI(intTab) = 0 Then cI(intTab) = 1

        FormFrameGraphicsScreen.Height = Me.Height
        FormFrameGraphicsScreen.Width = Me.Width
        FormFrameGraphicsScreenTopless.Width = Me.Width
        FormFrameGraphicsScreenTopless.Height = Me.Height

        Dim rectClip As Rectangle
        Dim myPen As Pen
        Dim objComponent As Object
        Dim strName As String

        ' The gradient background is filled only when the assembly has positions.
        If objAssemblyGearTeq.colAssyPositions.Count > 0 Then
            Using myBrush As New LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), _
                objOptions.Style.Color_Graphics_Screen_Upper, objOptions.Style.Color_Graphics_Screen_Lower)
                e.Graphics.FillRectangle(myBrush, 0, 0, Me.Width, Me.Height)
            End Using
        End If

        Dim objControl As Object
        ' The frame and toolbar come from the topless collection when tethered and from the titled
        ' one otherwise; each visible control draws itself.
        If objOptions.Tether_Graphics_Form Then
            myToolBars.Top = 5
            For Each objControl In colControlsGraphicsScreenTopless
                If objControl.visible = True Then objControl.draw(e.Graphics)
            Next
        Else
            For Each objControl In colControlsGraphicsScreen
                If objControl.visible = True Then objControl.draw(e.Graphics)
            Next
        End If

        ' During a resize only the frame is drawn.
        If ResizeBy <> ResizeGTX.Nope Then Exit Sub

        SetMenuEnables()
        blnWaitForRefresh = True
        g = e.Graphics

        ' When tethered, the clip keeps a 5 px margin at the sides and bottom only. Untethered, it
        ' also leaves out the top 26 px and ends 8 px above the bottom edge.
        If objOptions.Tether_Graphics_Form Then
            rectClip = New Rectangle(5, 0, Me.Width - 10, Me.Height - 5)
        Else
            rectClip = New Rectangle(5, 26, Me.Width - 10, Me.Height - 34)
        End If

        g.SetClip(rectClip, CombineMode.Intersect)
        sngX = g.DpiX
        sngY = g.DpiY
        g.SmoothingMode = objOptions.Image_Quality
        ' From here on drawing units are inches. The pixel origin is divided by the DPI, e.g. 400
        ' px at 96 dpi gives 4.1667 in. The world is scaled by the DPI rather than PageUnit set to
        ' Inch: under Mono (libgdiplus) a page unit leaves the clip, curves and text in pixels.
        g.ScaleTransform(sngX, sngY)
        ' The origin is kept in pixels, so it is divided by the DPI to become inches in the scaled
        ' world.
        g.TranslateTransform(sngZeroX(intTab) / g.DpiX, sngZeroY(intTab) / g.DpiX)

        ' The line weight is the enum's integer value in pixels, converted to inches so the inch
        ' scale does not widen it. For example, weight 2 at 96 dpi gives 0.0208 in, which draws 2
        ' px wide.
        myPen = New Pen(Color.Black, objOptions.Line_Weight.GetHashCode / g.DpiX)

        If cI(intTab) = 0 Then
            cI(intTab) = 1
            sngZeroX(intTab) = picScreen.Width / 2
            sngZeroY(intTab) = picScreen.Height / 2
        End If

        ' An origin of exactly (0,0) counts as unset. The transform has already been applied, so
        ' the new centre takes effect on the next paint.
        If sngZeroX(intTab) = 0 And sngZeroY(intTab) = 0 Then
            sngZeroX(intTab) = picScreen.Width / 2
            sngZeroY(intTab) = picScreen.Height / 2
        End If

        ' Each angle is wrapped by a single turn: 370 becomes 10 and -30 becomes 330. Values more
        ' than one turn out stay out of range.
        If sngNS(intTab) > 360 Then sngNS(intTab) -= 360

        Dim objPosition As AssyPosition
        Dim sngPosX, sngPosY, sngPosZ As Single
        Dim objParentPosition As AssyPosition
        Dim objType As Type
        Dim objSpur As Spur
        Dim objCarrier As PlanetCarrier
        Dim objBevel As Bevel
        Dim objSprocket As Sprocket
        Dim objGearBelt As GearBelt
        Dim objPulley As BeltPulley
        Dim objWorm As WormGearSet
        Dim objACME As ACMEScrewThreadSet
        Dim objCycloidal As CycloidalSet
        Dim objElliptical As Elliptical
        Dim objSplineExt As SplineExternal
        Dim objSplineInt As SplineInternal
        Dim intError As Int16

        If sngNS(intTab) < 0 Then sngNS(intTab) += 360
        If sngEW(intTab) > 360 Then sngEW(intTab) -= 360
        If sngEW(intTab) < 0 Then sngEW(intTab) += 360

        ' Each position is drawn by the routine for its exact runtime type; a type not listed is
        ' skipped.
        For Each objPosition In objAssemblyGearTeq.colAssyPositions
            Try
                objComponent = objPosition.objComponent
                If objComponent Is Nothing Then
                    ' A position without a component ends the loop, so later positions are not
                    ' drawn.
                    Exit For
                End If

                ' If no active part is set, the first drawn position becomes active.
                If objActiveComponent Is Nothing Or objActivePosition Is Nothing Then
                    objActiveComponent = objComponent
                    objActivePosition = objPosition
                End If

                sngPosX = objPosition.dblX
                ' Y is negated because screen Y grows downward.
                sngPosY = -objPosition.dblY
                sngPosZ = objPosition.dblZ

                myPen.Color = objComponent.Part_Color
                strName = objComponent.strName
                objParentPosition = objPosition.objParentAssyPosition
                objType = objComponent.GetType

                If objType = GetType(Spur) Then
                    objSpur = CType(objComponent, Spur)
                    objSpur.DrawSpur(objComponent, objPosition, g, myPen, sngEW(intTab), sngNS(intTab), objPosition.sngMateCompensateAngle, cI(intTab))
                ElseIf objType = GetType(PlanetCarrier) Then
                    objCarrier = CType(objComponent, PlanetCarrier)
                    PlanetCarrier.RevolveCarrier(objAssemblyGearTeq, objPosition, objCarrier, 999, g, myPen, sngEW(intTab), sngNS(intTab), 0, cI(intTab))
                ElseIf objType = GetType(Bevel) Then
                    objBevel = CType(objComponent, Bevel)
                    If objBevel.blnVisible Then
                        Bevel.DrawBevel(objBevel, objPosition, g, myPen, sngEW(intTab), sngNS(intTab), objPosition.sngMateCompensateAngle, cI(intTab))
                        DrawRoutines.DrawHub(g, objBevel, objPosition, 0, 0, 0, sngEW(intTab), sngNS(intTab), cI(intTab), myPen, 0)
                    End If
                ElseIf objType = GetType(Sprocket) Then
                    objSprocket = CType(objComponent, Sprocket)
                    objSprocket.DrawSprocket(g, objSprocket, objPosition, 999, myPen, sngEW(intTab), sngNS(intTab), objPosition.sngMateCompensateAngle, cI(intTab))
                ElseIf objType = GetType(GearBelt) Then
                    objGearBelt = CType(objComponent, GearBelt)
                    GearBelt.DrawGearBelt(objGearBelt, objPosition, g, myPen, sngEW(intTab), sngNS(intTab), objPosition.sngMateCompensateAngle, cI(intTab))
                    DrawRoutines.DrawHub(g, objGearBelt, objPosition, 0, 0, 0, sngEW(intTab), sngNS(intTab), cI(intTab), myPen, 0)
                ElseIf objType = GetType(BeltPulley) Then
                    objPulley = CType(objComponent, BeltPulley)
                    ' Without a parent position, the pulley's local X, Y and Z values are set to
                    ' zero.
                    If objParentPosition Is Nothing Then
                        sngPosX = 0
                        sngPosY = 0
                        sngPosZ = 0
                    End If
                    BeltPulley.DrawPulley(objPulley, objPosition, g, myPen, sngEW(intTab), sngNS(intTab), 0, cI(intTab))
                    DrawRoutines.DrawHub(g, objPulley, objPosition, 0, 0, 0, sngEW(intTab), sngNS(intTab), cI(intTab), myPen, 0)
                ElseIf objType = GetType(WormGearSet) Then
                    objWorm = CType(objComponent, WormGearSet)
                    objWorm.DrawWormGearSet(objWorm, objPosition, g, myPen, sngEW(intTab), sngNS(intTab), objPosition.sngMateCompensateAngle, cI(intTab))
                ElseIf objType = GetType(ACMEScrewThreadSet) Then
                    objACME = CType(objComponent, ACMEScrewThreadSet)
                    ACMEScrewThreadSet.DrawACMESet(objACME, objPosition, g, myPen, sngEW(intTab), sngNS(intTab), objPosition.sngMateCompensateAngle, cI(intTab))
                ElseIf objType = GetType(CycloidalSet) Then
                    objCycloidal = CType(objComponent, CycloidalSet)
                    CycloidalSet.DrawCycloidalSet(objCycloidal, objPosition, g, myPen, sngEW(intTab), sngNS(intTab), objPosition.sngMateCompensateAngle, cI(intTab))
                ElseIf objType = GetType(Elliptical) Then
                    objElliptical = CType(objComponent, Elliptical)
                    myPen.Color = objComponent.Part_Color
                    objElliptical.DrawEllipticalSet(objPosition, g, myPen, sngEW(intTab), sngNS(intTab), cI(intTab))
                ElseIf objType = GetType(SplineExternal) Then
                    objSplineExt = CType(objComponent, SplineExternal)
                    If objSplineExt.blnVisible Then objSplineExt.DrawExternalSpline(objPosition, objParentPosition, objSplineExt, g, myPen, sngPosX, sngPosY, sngPosZ, sngEW(intTab), sngNS(intTab), intTab, cI(intTab))
                ElseIf objType = GetType(SplineInternal) Then
                    objSplineInt = CType(objComponent, SplineInternal)
                    If objSplineInt.blnVisible Then objSplineInt.DrawInternalSpline(objPosition, objParentPosition, objSplineInt, g, myPen, sngPosX, sngPosY, sngPosZ, sngEW(intTab), sngNS(intTab), intTab, cI(intTab))
                End If
            Catch ex As Exception
                ' An exception on one part is caught, and drawing carries on with the next
                ' position.
                intError = 1
            End Try
        Next

        ' The triad is drawn at the active position, with coordinates divided by that component's
        ' Inch factor and size 0.35.
        If objActivePosition IsNot Nothing And objActiveComponent IsNot Nothing Then DrawRoutines.DrawXYZTriad(g, _
            objActivePosition.dblX / objActiveComponent.Inch, _
            objActivePosition.dblY / objActiveComponent.Inch, _
            objActivePosition.dblZ / objActiveComponent.Inch, _
            sngEW(intTab), sngNS(intTab), 0.35, cI(intTab))

        myPen.Dispose()
        ' The on-screen text is drawn with the same clipped, inch-scaled Graphics.
        DisplayOnscreenTextGTX(g)
        blnWaitForRefresh = False
        objOptions.Involute_Precision = OldPrecision
        objOptions.Image_Quality = OldQuality
        ' The window has a taskbar button only when it is not tethered; this is set on every full
        ' paint.
        ShowInTaskbar = Not objOptions.Tether_Graphics_Form
    End Sub
End Class
