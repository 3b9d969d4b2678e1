' Handles mouse, key and resize events for a borderless form whose transparent overlay picScreen2
' acts as its window frame and toolbar surface. MouseMove marks when the pointer is within 8
' pixels of the left, right or top edge. MouseDown turns those marks into a ResizeBy mode and
' records the cursor, the anchor edges and the form position. Later MouseMove events apply that
' mode to the form's size or location until MouseUp resets it to Nope. MouseUp also hit-tests the
' toolbar and the maximize and minimize buttons. Resizing picScreen rescales per-tab view values,
' and arrow keys shift per-tab offsets.
Partial Public Class frmGearTrax
    Inherits Form



    ''' <summary>
    ''' Width of picScreen recorded at the last resize while a tab below 9 was active. It stays zero
    ''' until the first such resize, which keeps that first resize from rescaling anything.
    ''' </summary>
    Private bp As Integer ' DefGT.LastX1
    ''' <summary>
    ''' Height counterpart of bp, recorded under the same condition and used as the old height in
    ''' the next resize.
    ''' </summary>
    Private bq As Integer ' DefGT.LastY1
    ''' <summary>
    ''' Form height saved just before a double-click stretches the form to full screen height, and
    ''' restored by the next double-click.
    ''' </summary>
    Private br As Int16
    ''' <summary>
    ''' Form top saved alongside br, so the restoring double-click returns the form to its earlier
    ''' position.
    ''' </summary>
    Private bs As Int16

    ''' <summary>
    ''' Blocks the sizing module while legacy full involute tooth creation is selected; the choice
    ''' made in that warning box is ignored. Otherwise it shows the beta notice and opens frmSizing
    ''' only when the user answers OK.
    ''' </summary>
    Private Sub OpenSizing()
        If objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then


            MessageBox.Show("The Legacy Full Involute option is selected. The sizing module will not calculate with this optiopn active.", "GearTrax", MessageBoxButtons.OKCancel)
        Else


            Dim the_Result As DialogResult = MessageBox.Show("The Spur/Helical Sizing module is being made available to trial and PRO users during the Beta release. Most likely there will be an upcharge for this module when it is released. The output data has not been fully tested at this time. Please do not rely on this data alone. Any feedback would be greatly appreciated!", "GearTrax", MessageBoxButtons.OKCancel)
            If the_Result = DialogResult.OK Then
                frmSizing.Show()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rescales the active tab's stored view values in proportion to the change in picScreen size.
    ''' Example: going from 400x300 (diagonal 500) to 800x600 (diagonal 1000) multiplies cI by 2,
    ''' sngZeroX by 800/400 = 2 and sngZeroY by 600/300 = 2.
    ''' </summary>
    Private Sub picScreen_Resize(sender As Object, e As EventArgs) Handles picScreen.Resize
        '·	Zoom Factor
        '·	Zero Point X, Y

        If objGearTeq Is Nothing Then Exit Sub

        ' Index 9 is redirected to the previously selected tab, so a resize while tab 9 shows
        ' adjusts the tab that was shown before it.
        Dim intX As Short = tabGearTraxSelectedIndex

        If intX = 9 Then
            intX = tabGearTraxLastSelectedIndex
        End If

        Dim NewWidth As Int32 = Me.picScreen.Width
        Dim NewHeight As Int32 = Me.picScreen.Height

        ' These ratios are computed before the zero check, but VB's "/" yields Double, so a zero
        ' bp or bq gives Infinity or NaN rather than an exception. Such values are only applied
        ' when both sizes are nonzero.
        Dim sngNewSize As Single = CSng((Math.Sqrt((NewHeight ^ 2) + NewWidth ^ 2) / Math.Sqrt((bq ^ 2) + (bp ^ 2))))

        Dim sngPctDiffW As Single = CSng(NewWidth / bp)
        Dim sngPctDiffH As Single = CSng(NewHeight / bq)


        If bp <> 0 And bq <> 0 And intX < 9 Then

            cI(intX) = cI(intX) * sngNewSize
            sngZeroX(intX) = sngZeroX(intX) * sngPctDiffW
            sngZeroY(intX) = sngZeroY(intX) * sngPctDiffH
            picScreen.Refresh()
        End If
        ' The new size becomes the baseline for the next resize. It is stored only for tabs below
        ' 9, so the ratios always compare sizes seen by the same kind of tab.
        If intX < 9 Then
            bp = picScreen.Width
            bq = picScreen.Height
        End If

    End Sub


    ''' <summary>
    ''' Tracks the pointer for repainting, updates edge flags and resize cursors, and, while a
    ''' resize or drag mode from MouseDown is active, moves or resizes the form.
    ''' </summary>
    Private Sub picScreen2_MouseMove(ByVal sender As System.Object,
            e As System.Windows.Forms.MouseEventArgs) _
            Handles picScreen2.MouseMove

        MSX2 = CShort(e.X)
        MSY2 = CShort(e.Y)

        OverLeftEdgeGFX = False
        OverRightEdgeGFX = False
        OverTopEdgeGFX = False

        ' The right-edge test uses the form's width against the overlay's client X, so it relies
        ' on picScreen2 spanning the form from its left side.
        If e.X < 8 Then OverLeftEdgeGFX = True
        If e.X > Me.Width - 8 Then OverRightEdgeGFX = True
        If e.Y < 8 Then OverTopEdgeGFX = True


        If objOptions.Tether_Graphics_Form = False Then

            ' "=" binds tighter than "And", so this reads Left And (Top = True), which is true
            ' only when both flags are set. Corners are tested before single edges so the diagonal
            ' cursor wins.
            If OverLeftEdgeGFX And OverTopEdgeGFX = True Then
                Me.picScreen2.Cursor = Cursors.SizeNWSE
            ElseIf OverRightEdgeGFX And OverTopEdgeGFX = True Then
                Me.picScreen2.Cursor = Cursors.SizeNESW
            ElseIf OverLeftEdgeGFX = True Then
                Me.picScreen2.Cursor = Cursors.SizeWE
            ElseIf OverRightEdgeGFX = True Then
                Me.picScreen2.Cursor = Cursors.SizeWE
            ElseIf OverTopEdgeGFX = True Then
                Me.picScreen2.Cursor = Cursors.SizeNS
            Else
                Me.picScreen2.Cursor = Cursors.Arrow
            End If
        End If

        If chkTetherGraphicsForm.Checked = False Then

            Dim X As Short
            Dim Y As Short

            ' Screen coordinates are used here because the form moves under the pointer, which
            ' would make client coordinates drift.
            X = CShort(Cursor.Position.X)
            Y = CShort(Cursor.Position.Y)

            Select Case ResizeBy

                Case ResizeGTX.N
                    ' The new height is the anchor from MouseDown minus the current cursor Y.
                    ' Moving Top to the cursor keeps the bottom in place. Example: BottomEdge 900
                    ' and cursor Y 300 give height 600 and top 300. Below the minimum height
                    ' nothing changes and the event falls through to the repaint.
                    If Me.MinimumSize.Height < CShort(BottomEdge - Y) Then
                        Me.Height = (CShort(BottomEdge - Y))
                        Me.Top = Y
                        ' Exiting here skips the repaint at the end of the method.
                        Exit Sub
                    End If

                Case ResizeGTX.NE
                    If Me.MinimumSize.Height < CShort(BottomEdge - Y) Then Me.Height = (CShort(BottomEdge - Y)) : Me.Top = Y

                    ' Width grows by the horizontal movement since the previous event. Resetting
                    ' sngMouseDownX makes the next event add only new movement. Example: last X
                    ' 500, now 510, so width grows by 10.
                    Me.Width = CInt(Me.Width + (e.X - sngMouseDownX))

                    sngMouseDownX = e.X
                    sngMouseDownY = e.Y
                    Exit Sub
                Case ResizeGTX.NW
                    Dim sz As System.Drawing.Size

                    sz = Me.MinimumSize

                    If sz.Height < CShort(BottomEdge - Y) Then
                        Me.Height = (CShort(BottomEdge - Y))
                        Me.Top = Y
                    End If

                    ' Width is measured from the right anchor back to the cursor, so moving Left
                    ' to the cursor keeps the right edge fixed. Each axis is checked against the
                    ' minimum on its own.
                    If sz.Width < CShort(RightEdge - X) Then
                        Me.Width = (CShort(RightEdge - X))
                        Me.Left = X
                        sngMouseDownX = e.X
                    End If
                    Exit Sub
                Case ResizeGTX.W
                    If Me.MinimumSize.Width < CShort(RightEdge - X) Then
                        Me.Width = (CShort(RightEdge - X))
                        Me.Left = X
                        sngMouseDownX = e.X
                    End If
                    Exit Sub

                Case ResizeGTX.E
                    Me.Width = CInt(Me.Width + (e.X - sngMouseDownX))
                    sngMouseDownX = e.X
                    Exit Sub

                ' South-side modes return without changing the form or repainting.
                Case ResizeGTX.S
                    Exit Sub

                Case ResizeGTX.SE
                    Exit Sub

                Case ResizeGTX.SW
                    Exit Sub

                ' With no mode active, control falls through to the repaint below.
                Case ResizeGTX.Nope

                Case ResizeGTX.Drag
                    ' The new position is the form position at MouseDown plus the cursor's
                    ' movement since then. Example: FormX 100, DragX 150 and cursor X 170 give
                    ' Left 120.
                    Me.Left = KCTools.FormX + MousePosition.X - KCTools.DragX


                    Me.Top = KCTools.FormY + MousePosition.Y - KCTools.DragY

            End Select


        End If


        ' Reached only when no resize case exited early; it refreshes the pointer and repaints the
        ' overlay.
        MSX2 = CShort(e.X)
        MSY2 = CShort(e.Y)
        picScreen2.Refresh()


    End Sub

    Private Sub picScreen2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles picScreen2.Paint

    End Sub

    ''' <summary>
    ''' Ends any resize or drag, then treats the release as a click on the toolbar or on the window
    ''' buttons when it falls inside their bounds. KCTools.Resizing suppresses these clicks.
    ''' </summary>
    Private Sub picScreen2_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles picScreen2.MouseUp

        blnMMouseDown = False
        blnRMouseDown = False
        blnLMouseDown = False

        ResizeBy = ResizeGTX.Nope

        With myToolBars
            If e.Location.X > .Left And e.Location.X < .Left + .Width Then
                'Its inside the Left/Right bounds
                If e.Location.Y > .Top And e.Location.Y < .Top + .Height And Not KCTools.Resizing Then
                    'Its inside the top/bottom bounds
                    Dim intPushed As Int16


                    ' Converts the X offset into a 1-based button number. CShort rounds to nearest
                    ' (ties to even), so subtracting one half maps offsets 0 up to about Spacing
                    ' onto button 1. Example: Spacing 20 and offset 45 give 2.25 - 0.5 = 1.75,
                    ' which rounds to 2, so intPushed is 3.
                    intPushed = CShort((e.Location.X - .Left) / .Spacing - 1 / 2)
                    intPushed = intPushed + 1

                    ' Only buttons 10 to 14 toggle and stay active; every other branch leaves
                    ' ActiveButton at 0.
                    If intPushed <= 6 Then
                        .ActiveButton = 0
                    ElseIf intPushed = 7 Or intPushed = 8 Then
                        'Option Button
                        If .ActiveButton = intPushed Then
                            .ActiveButton = 0
                        Else
                            .ActiveButton = 0
                        End If
                    ElseIf intPushed = 9 Then
                        .ActiveButton = 0
                    ElseIf intPushed >= 10 And intPushed <= 14 Then
                        'Tooth Selectors
                        If .ActiveButton = intPushed Then
                            .ActiveButton = 0
                        Else
                            .ActiveButton = intPushed
                        End If
                    ElseIf intPushed = 15 Or intPushed = 16 Then


                        'mini and maxi End KCToolbar doesn't have buttons with index 15, 16
                    Else
                        'Default button
                        If .ActiveButton = intPushed Then
                            .ActiveButton = 0
                        Else
                            .ActiveButton = 0
                        End If
                    End If
                    If intPushed > 0 Then
                        ' ToolBarAction takes the zero-based enum value, hence the minus one.
                        ToolBarAction(CType(intPushed - 1, ToolBarButtonsKC))
                    End If
                End If
            End If
        End With

        ' The frame buttons are only hit-tested while the form is not tethered, matching the
        ' cursor handling in MouseMove.
        If objOptions.Tether_Graphics_Form = False Then

            With btnMaxGraphicsScreen
                'Maximize Button
                'has this screen element been clicked?
                If e.Location.X > .Left And e.Location.X < .Left + .Width Then
                    'Its inside the Left/Right bounds
                    If e.Location.Y > .Top And e.Location.Y < .Top + .Height And Not KCTools.Resizing Then


                        'Its inside the top/bottom bounds
                        If Me.WindowState = FormWindowState.Maximized Then
                            Me.WindowState = FormWindowState.Normal

                        Else
                            Me.WindowState = FormWindowState.Maximized

                        End If
                    End If
                End If
            End With


            With btnMinGraphicsScreen
                'Minimize Button
                'has this screen element been clicked?
                If e.Location.X > .Left And e.Location.X < .Left + .Width Then
                    'Its inside the Left/Right bounds
                    If e.Location.Y > .Top And e.Location.Y < .Top + .Height And Not KCTools.Resizing Then

                        'Its inside the top/bottom bounds
                        Me.WindowState = FormWindowState.Minimized

                    End If
                End If
            End With

        End If

    End Sub


    Private Sub picScreen2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picScreen2.MouseEnter

        Me.picScreen2.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' change the mouse icon
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub picScreen2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen2.MouseDown


        'Remember where we actually started on the form.


        'When the form is dragged, add the movement to the startpos

        blnMMouseDown = False
        blnRMouseDown = False
        blnLMouseDown = False
        sngMouseDownX = e.X
        sngMouseDownY = e.Y

        If e.Button = Windows.Forms.MouseButtons.Middle Then

            blnMMouseDown = True

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

            blnRMouseDown = True

        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then

            ' These anchors are screen cursor plus form size. N and W resizing subtract the
            ' current cursor from them, so the opposite edge stays where it was at the press.
            RightEdge = CShort(Cursor.Position.X + Me.Width)
            BottomEdge = CShort(Cursor.Position.Y + Me.Height)


            blnLMouseDown = True

            Me.picScreen.Cursor = Cursors.SizeAll

        End If

        ' Edge flags come from the last MouseMove. Corners are tested before single edges, and
        ' each edge case exits before the drag origin below is recorded.
        If blnLMouseDown = True Then


            If OverTopEdgeGFX And OverRightEdgeGFX = True Then
                ResizeBy = ResizeGTX.NE

                Me.picScreen.Cursor = Cursors.SizeNESW
                Exit Sub
            ElseIf OverRightEdgeGFX And OverBottomEdgeGFX = True Then
                ResizeBy = ResizeGTX.SE
                Me.picScreen.Cursor = Cursors.SizeNWSE
                Exit Sub
            ElseIf OverBottomEdgeGFX And OverLeftEdgeGFX = True Then
                ResizeBy = ResizeGTX.SW
                Me.picScreen.Cursor = Cursors.SizeNESW
                Exit Sub
            ElseIf OverLeftEdgeGFX And OverTopEdgeGFX = True Then
                ResizeBy = ResizeGTX.NW
                Me.picScreen.Cursor = Cursors.SizeNWSE
                Exit Sub
            ElseIf OverTopEdgeGFX = True Then
                ResizeBy = ResizeGTX.N
                Me.picScreen.Cursor = Cursors.SizeNS
                Exit Sub
            ElseIf OverRightEdgeGFX = True Then
                ResizeBy = ResizeGTX.E
                Me.picScreen.Cursor = Cursors.SizeWE
                Exit Sub
            ElseIf OverBottomEdgeGFX = True Then
                ResizeBy = ResizeGTX.S
                Me.picScreen.Cursor = Cursors.SizeNS
                Exit Sub
            ElseIf OverLeftEdgeGFX = True Then
                ResizeBy = ResizeGTX.W
                Me.picScreen.Cursor = Cursors.SizeWE
                Exit Sub
            Else
                ' A press in the top 25 pixels away from any edge starts a window drag; anywhere
                ' else it only sets Nope.
                If e.Y < 25 Then
                    ResizeBy = ResizeGTX.Drag
                    Me.picScreen.Cursor = Cursors.Arrow
                Else
                    ResizeBy = ResizeGTX.Nope
                    Me.picScreen.Cursor = Cursors.Arrow

                End If

            End If
        Else
            ResizeBy = ResizeGTX.Nope
            Me.picScreen.Cursor = Cursors.Arrow

        End If

        ' Screen cursor and form position are saved as the origin for the Drag case. Until the
        ' next MouseMove, MSX2 and MSY2 hold screen rather than client coordinates.
        KCTools.DragX = MousePosition.X
        KCTools.DragY = MousePosition.Y

        MSX2 = CShort(KCTools.DragX)
        MSY2 = CShort(KCTools.DragY)

        KCTools.FormX = Me.Left
        KCTools.FormY = Me.Top


    End Sub

    Private Sub picScreen2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picScreen2.MouseLeave

    End Sub


    Private Sub frmGearTrax_Move(sender As Object, e As EventArgs) Handles Me.Move
        If objOptions.Tether_Graphics_Form = True Then
            If Me.Top < 0 Then

            Else

            End If

        End If
    End Sub

    Private Sub picScreen_MouseEnter(sender As Object, e As EventArgs) Handles picScreen.MouseEnter

    End Sub

    Private Sub picScreen_MouseLeave(sender As Object, e As EventArgs) Handles picScreen.MouseLeave

    End Sub

    ''' <summary>
    ''' In tethered mode a click clears TopMost on both this form and Form1.
    ''' </summary>
    Private Sub frmGearTrax_Click(sender As Object, e As EventArgs) Handles Me.Click
        If objOptions.Tether_Graphics_Form = True Then
            Form1.TopMost = False
            Me.TopMost = False
        End If
    End Sub

    Private Sub frmGearTrax_MinimumSizeChanged(sender As Object, e As EventArgs) Handles Me.MinimumSizeChanged
        If objOptions.Tether_Graphics_Form = True Then
        End If
    End Sub

    Private Sub picScreen2_Click(sender As Object, e As EventArgs) Handles picScreen2.Click
        If objOptions.Tether_Graphics_Form = True Then
            Form1.TopMost = False
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' A double-click on the top edge toggles between full primary-screen height at top 0 and the
    ''' height and top saved in br and bs. Restoring requires the height to match the screen height
    ''' exactly.
    ''' </summary>
    Private Sub picScreen2_DoubleClick(sender As Object, e As EventArgs) Handles picScreen2.DoubleClick

        If objOptions.Tether_Graphics_Form = False Then
            If OverTopEdgeGFX = True Then
                If Me.Height = Screen.PrimaryScreen.Bounds.Height Then
                    Me.Height = br
                    Me.Top = bs
                Else

                    br = CShort(Me.Height)
                    bs = CShort(Me.Top)
                    Me.Top = 0
                    Me.Height = Screen.PrimaryScreen.Bounds.Height
                End If


            End If
        End If

    End Sub


    ''' <summary>
    ''' While Form1.Text1 is disabled, each arrow key shifts the selected tab's sngEW or sngNS by 15
    ''' and repaints. The key is always passed to the base class, so normal key handling still
    ''' happens.
    ''' </summary>
    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean


        If Form1.Text1.Enabled = False Then
            Select Case keyData
                Case Keys.Left
                    sngEW(tabGearTraxSelectedIndex) -= 15
                Case Keys.Up
                    sngNS(tabGearTraxSelectedIndex) += 15
                Case Keys.Right
                    sngEW(tabGearTraxSelectedIndex) += 15
                Case Keys.Down
                    sngNS(tabGearTraxSelectedIndex) -= 15
                Case Else
            End Select
            picScreen.Refresh()
        End If


        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function


#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Putting the base Dispose in Finally makes it run even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGearTrax))
        Me.ImageListTabgs = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListTab = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.picScreen = New System.Windows.Forms.PictureBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.picScreen2 = New System.Windows.Forms.PictureBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        CType(Me.picScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picScreen2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListTabgs
        '
        Me.ImageListTabgs.ImageStream = CType(resources.GetObject("ImageListTabgs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTabgs.TransparentColor = System.Drawing.Color.White
        Me.ImageListTabgs.Images.SetKeyName(0, "Spur04gs.bmp")
        Me.ImageListTabgs.Images.SetKeyName(1, "Bevel04gs.bmp")
        Me.ImageListTabgs.Images.SetKeyName(2, "Sprocket04gs.bmp")
        Me.ImageListTabgs.Images.SetKeyName(3, "GearBelt04gs.bmp")
        Me.ImageListTabgs.Images.SetKeyName(4, "V Belt04gs.bmp")
        Me.ImageListTabgs.Images.SetKeyName(5, "WormSet04gs.bmp")
        Me.ImageListTabgs.Images.SetKeyName(6, "SplineInt04gs.bmp")
        '
        'ImageListTab
        '
        Me.ImageListTab.ImageStream = CType(resources.GetObject("ImageListTab.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTab.TransparentColor = System.Drawing.Color.White
        Me.ImageListTab.Images.SetKeyName(0, "Acme02.bmp")
        Me.ImageListTab.Images.SetKeyName(1, "Bevel04.bmp")
        Me.ImageListTab.Images.SetKeyName(2, "GearBelt04.bmp")
        Me.ImageListTab.Images.SetKeyName(3, "SplineInt04.bmp")
        Me.ImageListTab.Images.SetKeyName(4, "Sprocket04.bmp")
        Me.ImageListTab.Images.SetKeyName(5, "Spur04.bmp")
        Me.ImageListTab.Images.SetKeyName(6, "V Belt04.bmp")
        Me.ImageListTab.Images.SetKeyName(7, "WormSet04.bmp")
        '
        'picScreen
        '
        Me.picScreen.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.picScreen, "picScreen")
        Me.picScreen.Name = "picScreen"
        Me.picScreen.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'picScreen2
        '
        Me.picScreen2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.picScreen2, "picScreen2")
        Me.picScreen2.Name = "picScreen2"
        Me.picScreen2.TabStop = False
        '
        'frmGearTrax
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.picScreen2)
        Me.Controls.Add(Me.picScreen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGearTrax"
        Me.ShowInTaskbar = False
        CType(Me.picScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picScreen2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
