#Region "Imports"
Imports System.IO
#End Region

Partial Public Class frmGearTrax
	Inherits System.Windows.Forms.Form

#Region "Control Variables"

#End Region

#Region "Toolbar SubRoutines"

''' <summary>
''' View buttons set the active tab's angles, and the mode buttons toggle with at most one mode
''' checked. Every button ends with a repaint.
''' </summary>
Private Sub ToolBarAction(iI As ToolBarButtonsKC)

	' Static so it survives across calls: Application.DoEvents in the play loops can dispatch
	' another toolbar click into this sub, and the flag makes a nested play or step click do
	' nothing while a loop runs.
	Static blnActive As Boolean

	' The per-tab view arrays are indexed by tab, and index 9 falls back to the last selected tab.
	Dim iTab As Int16 = tabGearTraxSelectedIndex
	If iTab = 9 Then iTab = tabGearTraxLastSelectedIndex

	Select Case iI
		Case ToolBarButtonsKC.Front
			'Front

			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked

			' Each standard view is a pair of angles: Front 0/0, Back 180/0, Left 90/0, Right
			' 270/0, Top 0/270.
			sngEW(iTab) = 0
			sngNS(iTab) = 0

		Case ToolBarButtonsKC.Back
			'Back

			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked

			sngEW(iTab) = 180
			sngNS(iTab) = 0

		Case ToolBarButtonsKC.Right
			'Right

			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked

			sngEW(iTab) = 270
			sngNS(iTab) = 0

		Case ToolBarButtonsKC.Left
			'Left

			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked

			sngEW(iTab) = 90
			sngNS(iTab) = 0

		Case ToolBarButtonsKC.Top
			'Top

			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked

			sngEW(iTab) = 0
			sngNS(iTab) = 270

		Case ToolBarButtonsKC.Isometric
			'Isometric

			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked

			IsometricCI()

		Case ToolBarButtonsKC.Zoom_Normal_to_Cutter
			'Zoom Normal to Cutter
			'Uncheck the 'Zoom Area' Tool Bar Button
			tlsZoomAreaCheckState = CheckState.Unchecked
			'Uncheck the 'Zoom In/Out' Tool Bar Button
			tlsZoomInOutCheckState = CheckState.Unchecked
			'Uncheck the 'Rotate the View' Tool Bar Button
			tlsRotateTheViewCheckState = CheckState.Unchecked
			'Uncheck the 'Pan' Tool Bar Button 
			tlsPanCheckState = CheckState.Unchecked
			'Uncheck the 'Drive' Tool Bar Button 
			tlsDriveCheckState = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked

			' Pressing a checked button only unchecks it; the view is not restored.
			If tlsNormalToCutterChecked = CheckState.Unchecked Then
				'The 'Normal to Cutter' Tool Bar Button IS NOT currently Checked
				'Check the 'Normal to Cutter' Tool Bar Button
				tlsNormalToCutterChecked = CheckState.Checked
				'Call subroutine to zoom to normal to cutter
				NormalToCutter()
			Else
				'The 'Normal to Cutter' Tool Bar Button IS currently Checked
				'UnCheck the 'Normal to Cutter' Tool Bar Button
				tlsNormalToCutterChecked = CheckState.Unchecked
			End If

		Case ToolBarButtonsKC.Zoom_to_Transverse_View
			'Zoom to Transverse View
			'Uncheck the 'Zoom Area' Tool Bar Button
			tlsZoomAreaCheckState = CheckState.Unchecked
			'Uncheck the 'Zoom In/Out' Tool Bar Button
			tlsZoomInOutCheckState = CheckState.Unchecked
			'Uncheck the 'Rotate the View' Tool Bar Button
			tlsRotateTheViewCheckState = CheckState.Unchecked
			'Uncheck the 'Pan' Tool Bar Button 
			tlsPanCheckState = CheckState.Unchecked
			'Uncheck the 'Drive' Tool Bar Button 
			tlsDriveCheckState = CheckState.Unchecked
			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked

			If tlsTransverseViewChecked = CheckState.Unchecked Then
				'The 'Transverse View' Tool Bar Button IS NOT currently Checked
				'Check the 'Transverse View' Tool Bar Button
				tlsTransverseViewChecked = CheckState.Checked
				'Call subroutine to zoom to Transverse View
				NormalToTransverseView()
			Else
				'The 'Transverse View' Tool Bar Button IS currently Checked
				'UnCheck the 'Transverse View' Tool Bar Button
				tlsTransverseViewChecked = CheckState.Unchecked
			End If

		Case ToolBarButtonsKC.Zoom_to_Fit
			'Zoom to Fit
			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked
			'Uncheck the 'Zoom Area' Tool Bar Button
			tlsZoomAreaCheckState = CheckState.Unchecked
			'Uncheck the 'Zoom In/Out' Tool Bar Button
			tlsZoomInOutCheckState = CheckState.Unchecked
			'Uncheck the 'Rotate the View' Tool Bar Button
			tlsRotateTheViewCheckState = CheckState.Unchecked
			'Uncheck the 'Pan' Tool Bar Button 
			tlsPanCheckState = CheckState.Unchecked
			'Uncheck the 'Drive' Tool Bar Button 
			tlsDriveCheckState = CheckState.Unchecked

			'Call sub routine to zoom to fit
			subZoomToFit()

			If Not picScreen Is Nothing Then
				'The Screen exist, so now we can call a paint event
				picScreen.Refresh()
			End If

			If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
				picScreen.Cursor = Cursors.Arrow
			Else
				picScreen.Cursor = Cursors.Cross
			End If

		Case ToolBarButtonsKC.Zoom_Area
			'Zoom Area

			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked
			'Uncheck the 'Zoom In/Out' Tool Bar Button
			tlsZoomInOutCheckState = CheckState.Unchecked
			'Uncheck the 'Rotate the View' Tool Bar Button
			tlsRotateTheViewCheckState = CheckState.Unchecked
			'Uncheck the 'Pan' Tool Bar Button 
			tlsPanCheckState = CheckState.Unchecked
			'Uncheck the 'Drive' Tool Bar Button 
			tlsDriveCheckState = CheckState.Unchecked

			If tlsZoomAreaCheckState = CheckState.Unchecked Then
				'The 'Zoom Area' Tool Bar Button IS NOT currently Checked
				'Check the 'Zoom Area' Tool Bar Button
				tlsZoomAreaCheckState = CheckState.Checked
			Else
				'The 'Zoom Area' Tool Bar Button IS currently Checked
				'UnCheck the 'Zoom Area' Tool Bar Button
				tlsZoomAreaCheckState = CheckState.Unchecked
			End If

			If tlsZoomAreaCheckState = CheckState.Checked Then
				picScreen.Cursor = Cursors.Hand
			Else
				If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
					picScreen.Cursor = Cursors.Arrow
				Else
					picScreen.Cursor = Cursors.Cross
				End If
			End If

		Case ToolBarButtonsKC.Zoom_In_Out
			'Zoom In/Out
			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked
			'Uncheck the 'Zoom Area' Tool Bar Button
			tlsZoomAreaCheckState = CheckState.Unchecked
			'Uncheck the 'Rotate the View' Tool Bar Button
			tlsRotateTheViewCheckState = CheckState.Unchecked
			'Uncheck the 'Pan' Tool Bar Button 
			tlsPanCheckState = CheckState.Unchecked
			'Uncheck the 'Drive' Tool Bar Button 
			tlsDriveCheckState = CheckState.Unchecked

			If tlsZoomInOutCheckState = CheckState.Unchecked Then
				'The 'Zoom In/Out' Tool Bar Button IS NOT currently Checked
				'Check the 'Zoom In/Out' Tool Bar Button
				tlsZoomInOutCheckState = CheckState.Checked
			Else
				'The 'Zoom In/Out' Tool Bar Button IS currently Checked
				'UnCheck the 'Zoom In/Out' Tool Bar Button
				tlsZoomInOutCheckState = CheckState.Unchecked
			End If

			If tlsZoomInOutCheckState = CheckState.Checked Then
				picScreen.Cursor = Cursors.SizeNS
			Else
				If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
					picScreen.Cursor = Cursors.Arrow
				Else
					picScreen.Cursor = Cursors.Cross
				End If
			End If

		Case ToolBarButtonsKC.Rotate_the_View
			'Rotate the View
			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked
			'Uncheck the 'Zoom Area' Tool Bar Button
			tlsZoomAreaCheckState = CheckState.Unchecked
			'Uncheck the 'Zoom In/Out' Tool Bar Button
			tlsZoomInOutCheckState = CheckState.Unchecked
			'Uncheck the 'Pan' Tool Bar Button 
			tlsPanCheckState = CheckState.Unchecked
			'Uncheck the 'Drive' Tool Bar Button 
			tlsDriveCheckState = CheckState.Unchecked

			If tlsRotateTheViewCheckState = CheckState.Unchecked Then
				'The 'Rotate the View' Tool Bar Button IS NOT currently Checked
				'Check the 'Rotate the View' Tool Bar Button
				tlsRotateTheViewCheckState = CheckState.Checked
			Else
				'The 'Rotate the View' Tool Bar Button IS currently Checked
				'UnCheck the 'Rotate the View' Tool Bar Button
				tlsRotateTheViewCheckState = CheckState.Unchecked
			End If

			If tlsRotateTheViewCheckState = CheckState.Checked Then
				picScreen.Cursor = Cursors.SizeNWSE
			Else
				If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
					picScreen.Cursor = Cursors.Arrow
				Else
					picScreen.Cursor = Cursors.Cross
				End If
			End If

		Case ToolBarButtonsKC.Pan
			'Pan
			'Uncheck the 'Normal to Cutter' Tool Bar Button
			tlsNormalToCutterChecked = CheckState.Unchecked
			'Uncheck the 'Transverse View' Tool Bar Button
			tlsTransverseViewChecked = CheckState.Unchecked
			'Uncheck the 'Zoom Area' Tool Bar Button
			tlsZoomAreaCheckState = CheckState.Unchecked
			'Uncheck the 'Zoom In/Out' Tool Bar Button
			tlsZoomInOutCheckState = CheckState.Unchecked
			'Uncheck the 'Rotate the View' Tool Bar Button
			tlsRotateTheViewCheckState = CheckState.Unchecked
			'Uncheck the 'Drive' Tool Bar Button 
			tlsDriveCheckState = CheckState.Unchecked

			If tlsPanCheckState = CheckState.Unchecked Then
				'The 'Pan' Tool Bar Button IS NOT currently Checked
				'Check the 'Pan' Tool Bar Button
				tlsPanCheckState = CheckState.Checked
			Else
				'The 'Pan' Tool Bar Button IS currently Checked
				'UnCheck the 'Pan' Tool Bar Button
				tlsPanCheckState = CheckState.Unchecked
			End If

			If tlsPanCheckState = CheckState.Checked Then
				picScreen.Cursor = Cursors.SizeAll
			Else
				If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
					picScreen.Cursor = Cursors.Arrow
				Else
					picScreen.Cursor = Cursors.Cross
				End If
			End If

		Case ToolBarButtonsKC.Drive
			'Drive
			'Uncheck the 'Zoom Area' Tool Bar Button
			tlsZoomAreaCheckState = CheckState.Unchecked
			'Uncheck the 'Zoom In/Out' Tool Bar Button
			tlsZoomInOutCheckState = CheckState.Unchecked
			'Uncheck the 'Rotate the View' Tool Bar Button
			tlsRotateTheViewCheckState = CheckState.Unchecked
			'Uncheck the 'Pan' Tool Bar Button 
			tlsPanCheckState = CheckState.Unchecked

			If tlsDriveCheckState = CheckState.Unchecked Then
				'The 'Drive' Tool Bar Button IS NOT currently Checked
				'Check the 'Drive' Tool Bar Button
				tlsDriveCheckState = CheckState.Checked
			Else
				'The 'Drive' Tool Bar Button IS currently Checked
				'UnCheck the 'Drive' Tool Bar Button
				tlsDriveCheckState = CheckState.Unchecked
			End If

			If tlsDriveCheckState = CheckState.Checked Then
				picScreen.Cursor = Cursors.SizeNWSE
			Else
				If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
					picScreen.Cursor = Cursors.Arrow
				Else
					picScreen.Cursor = Cursors.Cross
				End If
			End If

		Case ToolBarButtonsKC.Vertical_Orientation
			'Vertical Orientation
			objAPSpurGear2.sngMateAngle = 90

		Case ToolBarButtonsKC.Horizontal_Orientation
			'Horizontal Orientation
			objAPSpurGear2.sngMateAngle = 0

		Case ToolBarButtonsKC.Pause
			If blnActive Then blnStop = True
		Case ToolBarButtonsKC.Step_Back
			'Step Backward
			If Not blnActive Then
				blnActive = True
				' Step Back passes the menu's check state and Step Forward passes its negation, so
				' the menu swaps both directions.
				VCRIndex(Form1.mnuToolsReverseAnimationDirection.Checked)
				blnActive = False
			End If
		Case ToolBarButtonsKC.Play_Reverse
			'Play Reverse
			If Not blnActive Then
				blnActive = True
				Dim i As Single
				' Reverse play runs at most 361 frames (0 to 360 inclusive) and forward play at
				' most 3601. Pause ends either one early.
				For i = 0 To 360
					If blnStop Then Exit For
					VCRIndex(Form1.mnuToolsReverseAnimationDirection.Checked)
					' Lets the Pause click and the repaint run between frames. Without it blnStop
					' could never change mid-loop.
					Application.DoEvents()
				Next i
				' Cleared after the loop so the next play starts running.
				blnStop = False
				blnActive = False
			End If
		Case ToolBarButtonsKC.Play_Foward
			'Play Forward
			If Not blnActive Then
				blnActive = True
				Dim i As Single
				For i = 0 To 3600
					If blnStop Then Exit For
					VCRIndex(Not Form1.mnuToolsReverseAnimationDirection.Checked)
					Application.DoEvents()
				Next i
				blnStop = False
				blnActive = False
			End If
		Case ToolBarButtonsKC.Step_Forward
			'Step Forward
			If Not blnActive Then
				blnActive = True
				VCRIndex(Not Form1.mnuToolsReverseAnimationDirection.Checked)
				blnActive = False
			End If
	End Select

	If Not picScreen Is Nothing Then picScreen.Refresh()

End Sub
#End Region

#Region "Mouse Events"

''' <summary>
''' Releasing the mouse ends resizing and smoothing and restores the mode cursor. It also snapshots
''' the view for the backward step and, in Zoom Area mode, zooms to the dragged box.
''' </summary>
private sub picScreen_MouseUp(sender As object, e as System.Windows.Forms.MouseEventArgs) handles picScreen.MouseUp

	Dim sngX as Single
	Dim sngY as Single
	Dim sngXMidPoint as Single
	Dim sngYMidPoint as Single
	Dim sngLength as Single
	Dim sngPicScreenLength as Single
	Dim iTab as Int16 = tabGearTraxSelectedIndex
	if iTab = 9 Then iTab = tabGearTraxLastSelectedIndex

	'Mouse up on the child form
	'Stop the resizing
	ResizeBy = ResizeGTX.Nope

	'Turn off smoothing if it was on
	blnMouseDownSmoothing = False

	blnZoomBox = False

	' The cursor follows the active mode in this priority: Zoom In/Out, Zoom Area, Rotate, Drive,
	' Pan. With no mode active it is Arrow when the assembly has no positions, otherwise Cross.
	If {CheckState.Checked}.Contains(tlsZoomInOutCheckState) Then
		picScreen.Cursor = Cursors.SizeNS
	ElseIf {CheckState.Checked}.Contains(tlsZoomAreaCheckState) Then
		picScreen.Cursor = Cursors.Hand
	ElseIf {CheckState.Checked}.Contains(tlsRotateTheViewCheckState) Then
		picScreen.Cursor = Cursors.SizeNWSE
	ElseIf {CheckState.Checked}.Contains(tlsDriveCheckState) Then
		picScreen.Cursor = Cursors.SizeNWSE
	ElseIf {CheckState.Checked}.Contains(tlsPanCheckState) Then
		picScreen.Cursor = Cursors.SizeAll
	Else
		If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
			picScreen.Cursor = Cursors.Arrow
		Else
			picScreen.Cursor = Cursors.Cross
		End If
	End If

	If blnLMouseDown And (tlsZoomInOutCheckState = CheckState.Checked _
	Or tlsRotateTheViewCheckState = CheckState.Checked _
	Or tlsPanCheckState = CheckState.Checked) Then
		'Backup those values for the Backward step function
		sngLastX = sngZeroX(iTab)
		sngLastY = sngZeroY(iTab)
		sngLastNS = sngNS(iTab)
		sngLastEW = sngEW(iTab)
		lastCI = cI(iTab)
	End If

	blnRMouseDown = false

	' Needs blnLMouseDown still set, which is why the mouse flags are cleared only at the end of
	' this sub.
	If blnLMouseDown And tlsZoomAreaCheckState = CheckState.Checked Then

		sngX = Math.Abs(sngMouseDownX - e.X)
		sngY = Math.Abs(sngMouseDownY - e.Y)

		' A drag whose X plus Y distance is under 20 pixels counts as a click and leaves the view
		' alone. It also keeps sngLength at least 20/√2 ≈ 14.1, so the divisions below never
		' divide by zero.
		If (sngX + sngY) < 20 Then
			' The early exit clears only the left flag and skips the refresh.
			blnLMouseDown = false
			Exit Sub
		End If

		sngXMidPoint = Math.Abs(sngMouseDownX + e.X) / 2
		sngYMidPoint = Math.Abs(sngMouseDownY + e.Y) / 2

		sngLength = CType(Math.Sqrt(sngX ^ 2 + sngY ^ 2), Single)
		sngPicScreenLength = CType(Math.Sqrt(picScreen.Width ^ 2 + picScreen.Height ^ 2), Single)

		'Backup those values for the Backward step function
		sngLastX = sngZeroX(iTab)
		sngLastY = sngZeroY(iTab)
		sngLastNS = sngNS(iTab)
		sngLastEW = sngEW(iTab)
		lastCI = cI(iTab)

		' The zoom is the ratio of the screen diagonal to the box diagonal. For example, an
		' 800x600 screen (diagonal 1000) with a 100-pixel box multiplies cI by 10.
		cI(iTab) = cI(iTab) * (sngPicScreenLength / sngLength)

		' Keeps cI between 0.002 and 500. The zero-point shift below uses this clamped cI over
		' lastCI, so it matches the zoom actually applied.
		If cI(iTab) < 0.002 Then cI(iTab) = 0.002
		If cI(iTab) > 500 Then cI(iTab) = 500

		' sngX and sngY are reused here as the screen size scaled by the box ratio. For example,
		' 800 * 100 / 1000 gives 80.
		sngX = CType(picScreen.Width / (sngPicScreenLength / sngLength), Single)
		sngY = CType(picScreen.Height / (sngPicScreenLength / sngLength), Single)

		'Adjust the zero point position
		sngZeroX(iTab) = ((sngZeroX(iTab) - sngXMidPoint) + sngX / 2) * cI(iTab) / lastCI
		sngZeroY(iTab) = ((sngZeroY(iTab) - sngYMidPoint) + sngY / 2) * cI(iTab) / lastCI

	End If

	If Not picScreen Is Nothing Then
		'The Screen exist, so now we can call a paint event
		picScreen.Refresh()
	End If

	blnMMouseDown = false
	blnRMouseDown = false
	blnLMouseDown = false

End Sub
''' <summary>
''' Zooms the active tab's view by a factor of 1.5 per wheel event, keeping the point under the
''' mouse fixed.
''' </summary>
private sub picScreen_MouseWheel(sender As object, e As System.Windows.Forms.MouseEventArgs) handles picScreen.MouseWheel

	Dim sngCINew As Single
	Dim sngDivision As Single = 1.5
	Dim iTab as Int16 = tabGearTraxSelectedIndex
	if iTab = 9 Then iTab = tabGearTraxLastSelectedIndex

	' The Reversed option turns the factor into 1/1.5 ≈ 0.667, which swaps which wheel direction
	' zooms in.
	If objOptions.Mouse_Wheel_Direction = Options.MouseWheelDirection.Reversed Then sngDivision = 1 / sngDivision
	' A positive Delta divides cI (3 becomes 2). Zero or negative multiplies it (3 becomes 4.5).
	If e.Delta > 0 Then
		sngCINew = cI(iTab) / sngDivision
	Else
		sngCINew = cI(iTab) * sngDivision
	End If

	Dim pMP As Point = Control.MousePosition

	' Converts the screen mouse position to picture coordinates.
	Dim MouseX As Integer = picScreen.PointToClient(pMP).X
	Dim MouseY As Integer = picScreen.PointToClient(pMP).Y

	' The bounds are strict, so MouseX and MouseY are never zero in the divisions below. With the
	' pointer outside the picture the wheel does nothing at all.
	If MouseX > 0 And MouseX < picScreen.Width And MouseY > 0 And MouseY < picScreen.Height Then

		' Width / SX equals MouseX, so the lines below compute M - (M - zero) * newCI / oldCI.
		' This keeps the point under the cursor fixed. For example, with M = 100, zero = 300 and a
		' ratio of 2/3, the new zero is 100 - 200 * 2/3 ≈ -33.3.
		Dim SX As Single = picScreen.Width / MouseX
		Dim SY As Single = picScreen.Height / MouseY

		sngZeroY(iTab) = picScreen.Height / SY - (picScreen.Height / SY - sngZeroY(iTab)) * (sngCINew / cI(iTab))
		sngZeroX(iTab) = picScreen.Width / SX - (picScreen.Width / SX - sngZeroX(iTab)) * (sngCINew / cI(iTab))

		' Assigned only after both zero points, because they need the old cI for the ratio.
		cI(iTab) = sngCINew

		picScreen.Refresh()

	End If

End Sub
#End Region

#Region "Options Dialog Box Routines"
	''' <summary>
	''' If the dialog is cancelled, the old template path is kept, but the options are saved either
	''' way.
	''' </summary>
	Public Sub btnOptionsCadAssemblyTemplate_Click()
		OpenFileDialog1.CheckFileExists = True
		OpenFileDialog1.ShowReadOnly = False
		OpenFileDialog1.Filter = _
			"SOLIDWORKS Assembly Template *.asmdot|*.asmdot"
		OpenFileDialog1.FilterIndex = 2
		' With no template set, the dialog opens in the default folder. Otherwise it opens on the
		' current file's folder and name.
		If objOptions.strTemplateFileAssembly = "" Then
			OpenFileDialog1.InitialDirectory = "C:\ProgramData\SolidWorks\"
			OpenFileDialog1.FileName = ""
		Else
			OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(Path.GetFullPath(objOptions.strTemplateFileAssembly))
			OpenFileDialog1.FileName = Path.GetFileName(objOptions.strTemplateFileAssembly)
		End If

		If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
			objOptions.strTemplateFileAssembly = OpenFileDialog1.FileName
		Else
		End If

		SaveOptionsGTX()
	End Sub
	''' <summary>
	''' Same flow as the assembly template, but for the part template setting.
	''' </summary>
	Public Sub btnOptionsCadPartTemplate_Click()
		OpenFileDialog1.CheckFileExists = True
		OpenFileDialog1.ShowReadOnly = False
		OpenFileDialog1.Filter = _
			"SOLIDWORKS Part Template *.prtdot|*.prtdot"
		OpenFileDialog1.FilterIndex = 2
		If objOptions.strTemplateFilePart = "" Then
			OpenFileDialog1.InitialDirectory = "C:\ProgramData\SolidWorks\"
			OpenFileDialog1.FileName = ""
		Else
			OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(Path.GetFullPath(objOptions.strTemplateFilePart))
			OpenFileDialog1.FileName = Path.GetFileName(objOptions.strTemplateFilePart)
		End If

		If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
			objOptions.strTemplateFilePart = OpenFileDialog1.FileName
		Else
		End If

		SaveOptionsGTX()
	End Sub
#End Region

End Class
