' Draws the active tab's component alerts as text over the graphics surface, saves and reloads
' per-type default annotation settings as SOAP files under the user's application-data folder, and
' sets zoom and pan for the line-of-action views of each component type. The alert painter reads
' objOptions, the selected tab index and each component's Alerts array, and places text using the
' per-tab zero-point arrays sngZeroX and sngZeroY. The zoom routines write the same shared per-tab
' arrays (cI, sngZeroX, sngZeroY, sngEW, sngNS); the gear belt, belt pulley, sprocket, worm and
' spline routines each first call a matching private fit-scale helper, which also stores cIx and
' cIy, and then adjust the scale it returns. SaveDefaultAnnotation and GetDefaultAnnotation build
' the same file name from the annotation's runtime type, so the file written by one is the file
' read by the other.
Imports System.Math
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class frmGearTrax
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists every non-empty alert of the components on the selected tab, one line per alert, under
    ''' a header per component, and ends with a green "no alerts" line when the last component
    ''' scanned had none. The vertical position ix is in pixels and grows by 12 per line; each point
    ''' is turned into inches by dividing by the DPI to match the world unit of the font.
    ''' </summary>
    Private Sub DisplayOnscreenTextGTX(g As Graphics)
        ' The readout is optional, so nothing is drawn at all when the assembly readout option is
        ' off.
        If Not objOptions.Show_Assembly_Readout Then Exit Sub
        Dim ix As Short = 8
        Dim oComp = objActiveComponent
        Dim alertLeftMargin As Short = 5
        Dim alertSpacing As Short = 6
        Dim textLimit As Short = 13
        Dim stringCutStartPost As Short = 5
        Dim strYNumber As Short = 1
        Dim anyAlerts As Boolean = False
        ' The starting row depends on tethering: 20 when tethered, 40 otherwise. For example, a
        ' tethered form with one pinion alert draws the header at ix = 32 and the alert at ix =
        ' 44.
        If objOptions.Tether_Graphics_Form Then ix = 20 Else ix = 40
        ' Using disposes the font and brush even if a DrawString call throws.
        ' 8 points in the world's unit, the inch, so the text keeps its size under the scaled world.
        Using myFont As New Font("Lucida Console", 8 / 72.0F, FontStyle.Regular, GraphicsUnit.World)
            Using myBrush As New SolidBrush(Color.DarkSalmon)
                ' Tabs 0, 1 and 6 each hold two components and list both; tabs 2 to 5 list one.
                ' Any other index draws no alerts, so only the closing message can appear.
                Select Case tabGearTraxSelectedIndex
                    Case 0
                        With objSpurGear1
                            ' Slots 1 to 109 are scanned, and slot 0 is never read. A slot counts
                            ' only when it is neither Nothing nor empty, and its index is printed
                            ' as the alert number.
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        ' The header is drawn once, just before the first alert
                                        ' found, and takes a row of its own, so the alert lands 12
                                        ' pixels below it.
                                        If Not anyAlerts Then
                                            g.DrawString("Pinion alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                        ' Reset so the second component of the pair gets its own header row when
                        ' it has alerts.
                        anyAlerts = False
                        With objSpurGear2
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Gear alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        ' Only the gear's alerts are wrapped. Text longer than 75
                                        ' characters is split at the first space found at or after
                                        ' character 70.
                                        Dim sAlert = .Alerts(i)
                                        Dim iFirstWord As Integer = 75
                                        If sAlert.Length > iFirstWord Then
                                            ' Worked case: a 90-character alert with its first
                                            ' space from position 70 on at 73 gives a first line
                                            ' of characters 1 to 73 and a second line holding the
                                            ' remaining 17. If there is no space from 70 on, InStr
                                            ' returns 0, so the first line shows only the number
                                            ' and all of the text goes to the second line.
                                            iFirstWord = InStr(70, sAlert, " ")
                                            g.DrawString(i & ") " & Strings.Left(sAlert, iFirstWord), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                            sAlert = Strings.Right(sAlert, sAlert.Length - iFirstWord)
                                            ' The continuation line takes a row of its own, 12
                                            ' pixels lower, and a four-space prefix so it lines up
                                            ' under the text instead of under the number.
                                            g.DrawString("    " & sAlert, myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        Else
                                            g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        End If

                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                    ' Bevel pair: pinion first, then gear, with the flag reset between them as on
                    ' the spur tab.
                    Case 1
                        With objBevel01
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Bevel pinion alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                        anyAlerts = False
                        With objBevel02
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Bevel gear alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                    Case 2
                        With objSprocket01
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Sprocket alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                    Case 3
                        With objGearBelt01
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Gear belt pulley alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                    Case 4
                        With objPulley01
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Belt pulley alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                    Case 5
                        With objWorm01
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Worm gear alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                    ' Spline pair: internal spline first, then external, each with its own header.
                    Case 6
                        With objSplineINT
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("Internal spline alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                        anyAlerts = False
                        With objSplineEXT
                            For i = 1 To 109
                                If .Alerts(i) IsNot Nothing Then
                                    If .Alerts(i) <> "" Then
                                        ix = ix + 12
                                        If Not anyAlerts Then
                                            g.DrawString("External spline alerts:", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                            ix = ix + 12
                                        End If
                                        g.DrawString(i & ") " & .Alerts(i), myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                                        anyAlerts = True
                                    End If
                                End If
                            Next
                        End With
                End Select

                ' By this point anyAlerts reflects only the last component scanned on the tab,
                ' because it is reset between paired components. The message also needs an active
                ' component, since its name is part of the text.
                If Not anyAlerts And objActiveComponent IsNot Nothing Then
                    ix = ix + 12
                    ' Changing the brush color here affects only this final message, because every
                    ' alert line has already been drawn.
                    myBrush.Color = Color.MediumSeaGreen
                    g.DrawString("No alerts are available for " + objActiveComponent.strname + ".", myFont, myBrush, New PointF((-sngZeroX(tabGearTraxSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabGearTraxSelectedIndex) + ix) / g.DpiY))
                End If

            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Writes the active component's annotation object as a SOAP file in the application-data
    ''' subfolder. The file name comes from the annotation's runtime type, and any other type gets a
    ''' prompt to open the annotation selector and nothing is written.
    ''' </summary>
    Public Sub SaveDefaultAnnotation()
        Dim index = objActiveComponent.Annotation
        Dim sFileName As String = ""
        Dim sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Oblavio, Inc"

        ' The folder is created before the type check, so it exists even when the save is then
        ' declined.
        If Not DetermineIfDirectoryExists(sPath) Then
            Directory.CreateDirectory(sPath)
        End If

        ' The leading backslash lets the name be appended directly to the folder path later,
        ' giving a path of the form folder\GTX_<type>.dat.
        sFileName = sFileName + "\GTX_"

        ' The TypeOf checks are tried in a fixed order and the first match decides the file name.
        ' These names must match the ones in GetDefaultAnnotation, or a saved default will never
        ' be found.
        If TypeOf index Is AnnotationBeltPulley Then
            sFileName = sFileName + "AnnotationBeltPulley.dat"
        ElseIf TypeOf index Is AnnotationBevel Then
            sFileName = sFileName + "AnnotationBevel.dat"
        ElseIf TypeOf index Is AnnotationGearBelt Then
            sFileName = sFileName + "AnnotationGearBelt.dat"
        ElseIf TypeOf index Is AnnotationSplineExternal Then
            sFileName = sFileName + "AnnotationSplineExternal.dat"
        ElseIf TypeOf index Is AnnotationSplineInternal Then
            sFileName = sFileName + "AnnotationSplineInternal.dat"
        ElseIf TypeOf index Is AnnotationSprocket Then
            sFileName = sFileName + "AnnotationSprocket.dat"
        ElseIf TypeOf index Is AnnotationSpur Then
            sFileName = sFileName + "AnnotationSpur.dat"
        ElseIf TypeOf index Is AnnotationWorm Then
            sFileName = sFileName + "AnnotationWorm.dat"
        ElseIf TypeOf index Is AnnotationACME Then
            sFileName = sFileName + "AnnotationACME.dat"
        ElseIf TypeOf index Is AnnotationElliptical Then
            sFileName = sFileName + "AnnotationElliptical.dat"
        ElseIf TypeOf index Is AnnotationCycloidal Then
            sFileName = sFileName + "AnnotationCycloidal.dat"
        Else
            MessageBox.Show("The 'Annotation Selector' for the GearTeq component must be active." +
                            vbCrLf + "Activate the GearTeq component and select from the menu CAD>Annotation Selector.", "GearTrax", MessageBoxButtons.OK)
            Exit Sub
        End If

        sPath = sPath + sFileName
        Dim file As FileStream
        ' The File streaming context is passed on to any serialization callbacks of the annotation
        ' types, so they can tell that this is a save to disk.
        Dim soapFormatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))
        Try
            ' FileMode.Create replaces any earlier default of the same type instead of appending
            ' to it.
            file = New FileStream(sPath, FileMode.Create)
            soapFormatter.Serialize(file, index)
            file.Close()
            MessageBox.Show(sPath & " has been saved.", "GearTrax", MessageBoxButtons.OK)
        Catch ex As Exception
            ' Any failure while opening or writing, such as an access error, is reported in a
            ' message box and not passed to the caller.
            MessageBox.Show(ex.Message, "GearTrax")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the saved default annotation for the runtime type of objIN, or Nothing when no file
    ''' exists or it cannot be opened or read. objIN is used only for its type, and the result is an
    ''' untyped object that the caller must cast.
    ''' </summary>
    Public Function GetDefaultAnnotation(objIN As Object) As Object
        Dim soapFormatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))
        ' This path is relative to the application-data folder and is appended to it below, so it
        ' must keep the same folder and GTX_ prefix as SaveDefaultAnnotation.
        Dim sFileName As String = "\Oblavio, Inc"

        sFileName = sFileName + "\GTX_"

        If TypeOf objIN Is AnnotationBeltPulley Then
            sFileName = sFileName + "AnnotationBeltPulley.dat"
        ElseIf TypeOf objIN Is AnnotationBevel Then
            sFileName = sFileName + "AnnotationBevel.dat"
        ElseIf TypeOf objIN Is AnnotationGearBelt Then
            sFileName = sFileName + "AnnotationGearBelt.dat"
        ElseIf TypeOf objIN Is AnnotationSplineExternal Then
            sFileName = sFileName + "AnnotationSplineExternal.dat"
        ElseIf TypeOf objIN Is AnnotationSplineInternal Then
            sFileName = sFileName + "AnnotationSplineInternal.dat"
        ElseIf TypeOf objIN Is AnnotationSprocket Then
            sFileName = sFileName + "AnnotationSprocket.dat"
        ElseIf TypeOf objIN Is AnnotationSpur Then
            sFileName = sFileName + "AnnotationSpur.dat"
        ElseIf TypeOf objIN Is AnnotationWorm Then
            sFileName = sFileName + "AnnotationWorm.dat"
        ElseIf TypeOf objIN Is AnnotationACME Then
            sFileName = sFileName + "AnnotationACME.dat"
        ElseIf TypeOf objIN Is AnnotationElliptical Then
            sFileName = sFileName + "AnnotationElliptical.dat"
        ElseIf TypeOf objIN Is AnnotationCycloidal Then
            sFileName = sFileName + "AnnotationCycloidal.dat"
        End If
        Dim sPath As String
        sPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + sFileName
        ' Nothing is the default result, so every failure below simply leaves it in place.
        GetDefaultAnnotation = Nothing
        If DetermineIfFileExists(sPath) Then
            Dim file As FileStream = Nothing
            Try
                ' An open failure is swallowed and file stays Nothing; the Deserialize call that
                ' follows then fails and is swallowed in the same way.
                file = New FileStream(sPath, FileMode.Open)
            Catch
            End Try
            Try
                GetDefaultAnnotation = soapFormatter.Deserialize(file)
            Catch
            End Try
            ' The stream is closed whether or not deserialization worked, as long as it was
            ' opened.
            If file IsNot Nothing Then file.Close()
        Else
            GetDefaultAnnotation = Nothing
        End If
    End Function
    ''' <summary>
    ''' Fits the gear belt line-of-action view: the scale makes twice the belt pitch fill the
    ''' picture height, less a 20% margin, and the point at the pitch radius is centered on screen
    ''' with both view angles at zero.
    ''' </summary>
    Public Sub subZoomToLineOfActionGearBelt()
        Dim dblXMin As Single
        Dim dblXMax As Single
        Dim dblYMin As Single
        Dim dblYMax As Single
        Dim dblXOffset As Single
        Dim dblPanner As Single
        Dim tabGearTraxShownIndex = tabGearTraxSelectedIndex
        ' Index 9 shows the view of the previously selected tab, so the zoom is applied to that
        ' tab's entries in the arrays.
        If tabGearTraxSelectedIndex = 9 Then tabGearTraxShownIndex = tabGearTraxLastSelectedIndex
        ' cI for the shown tab is passed ByRef, so the helper writes the fitted scale straight
        ' into the shared array.
        GetFitScaleLineOfActionGearBelt(cI(tabGearTraxShownIndex), dblXMin, dblXMax, dblYMin, dblYMax)
        ' Scaling by 0.8 leaves a margin. For example, pitch 0.5, sngY 1 and a 400-pixel-high
        ' picture give cIy = 1 / 400, a fitted scale of 400 and a final scale of 320.
        cI(tabGearTraxShownIndex) = cI(tabGearTraxShownIndex) * 0.8
        dblXOffset = dblXMax
        dblPanner = dblYMin
        If sngZeroY(tabGearTraxShownIndex) < 0 Then sngZeroY(tabGearTraxShownIndex) = 0
        ' Subtracting the scaled X offset puts X = Xmax at the horizontal center. For example,
        ' Xmax 2, scale 320, sngX 1 and a width of 800 give a zero point of 400 - 640 = -240.
        sngZeroX(tabGearTraxShownIndex) = picScreen.Width / 2 - dblXOffset * cI(tabGearTraxShownIndex) * sngX
        ' Vertically, Y = 0 is placed at the middle of the picture, and this replaces the clamp on
        ' the line above.
        sngZeroY(tabGearTraxShownIndex) = picScreen.Height / 2
        sngEW(tabGearTraxShownIndex) = 0
        sngNS(tabGearTraxShownIndex) = 0
    End Sub
    ''' <summary>
    ''' Same fit as the gear belt version, but from the pulley helper. Because its X extent is zero,
    ''' X = 0 is centered, and the east-west angle is set to 90 instead of 0.
    ''' </summary>
    Public Sub subZoomToLineOfActionBeltPulley()
        Dim dblXMin As Single
        Dim dblXMax As Single
        Dim dblYMin As Single
        Dim dblYMax As Single
        Dim dblXOffset As Single
        Dim dblPanner As Single
        Dim tabGearTraxShownIndex = tabGearTraxSelectedIndex
        If tabGearTraxSelectedIndex = 9 Then tabGearTraxShownIndex = tabGearTraxLastSelectedIndex
        GetFitScaleLineOfActionBeltPulley(cI(tabGearTraxShownIndex), dblXMin, dblXMax, dblYMin, dblYMax)
        cI(tabGearTraxShownIndex) = cI(tabGearTraxShownIndex) * 0.8
        dblXOffset = dblXMax
        dblPanner = dblYMin
        If sngZeroY(tabGearTraxShownIndex) < 0 Then sngZeroY(tabGearTraxShownIndex) = 0
        sngZeroX(tabGearTraxShownIndex) = picScreen.Width / 2 - dblXOffset * cI(tabGearTraxShownIndex) * sngX
        sngZeroY(tabGearTraxShownIndex) = picScreen.Height / 2
        sngEW(tabGearTraxShownIndex) = 90
        sngNS(tabGearTraxShownIndex) = 0
    End Sub
    ''' <summary>
    ''' The fitted scale depends only on the vertical span, from minus to plus one belt pitch, so
    ''' that span fills the picture height. cIx is also computed and stored in the shared field, but
    ''' it does not affect m_Scale.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionGearBelt(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = objGearBelt01.dblPitchDiameter / 2 / objGearBelt01.Inch
        Xmax = Xmin
        Ymin = -objGearBelt01.dblPitch / objGearBelt01.Inch
        Ymax = objGearBelt01.dblPitch / objGearBelt01.Inch
        ' Sums of absolute values are used as spans, so the extents are measured as distances from
        ' zero on either side.
        cIx = (Abs(Xmax) + Abs(Xmin)) * sngX / picScreen.Height
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height
        ' A zero span (for example a zero pitch) makes cIy zero, and the division then yields an
        ' infinite scale in Single arithmetic.
        m_Scale = 1 / cIy
    End Sub
    ''' <summary>
    ''' The vertical extent runs from the pitch radius minus the face width to the pitch radius plus
    ''' it. Both X bounds are zero.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionBeltPulley(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = 0
        Xmax = Xmin
        ' Worked case: with a pitch radius of 3 and a face width of 1, Ymin = 2 and Ymax = 4.
        ' Their absolute values sum to 6, the pitch diameter, so that height is what fills the
        ' picture.
        Ymin = (objPulley01.dblPitchDiameter / 2 - objPulley01.dblFaceWidth) / objPulley01.Inch
        Ymax = (objPulley01.dblPitchDiameter / 2 + objPulley01.dblFaceWidth) / objPulley01.Inch
        cIx = (Abs(Xmax) + Abs(Xmin)) * sngX / picScreen.Height
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height
        m_Scale = 1 / cIy
    End Sub
    ''' <summary>
    ''' Sprocket version of the gear belt fit: chain pitch stands in for belt pitch, with the same
    ''' 0.8 margin and centering.
    ''' </summary>
    Public Sub subZoomToLineOfActionSprocket()
        Dim dblXMin As Single
        Dim dblXMax As Single
        Dim dblYMin As Single
        Dim dblYMax As Single
        Dim dblXOffset As Single
        Dim dblPanner As Single
        Dim tabGearTraxShownIndex = tabGearTraxSelectedIndex
        If tabGearTraxSelectedIndex = 9 Then tabGearTraxShownIndex = tabGearTraxLastSelectedIndex
        GetFitScaleLineOfActionSprocket(cI(tabGearTraxShownIndex), dblXMin, dblXMax, dblYMin, dblYMax)
        cI(tabGearTraxShownIndex) = cI(tabGearTraxShownIndex) * 0.8
        dblXOffset = dblXMax
        dblPanner = dblYMin
        If sngZeroY(tabGearTraxShownIndex) < 0 Then sngZeroY(tabGearTraxShownIndex) = 0
        sngZeroX(tabGearTraxShownIndex) = picScreen.Width / 2 - dblXOffset * cI(tabGearTraxShownIndex) * sngX
        sngZeroY(tabGearTraxShownIndex) = picScreen.Height / 2
        sngEW(tabGearTraxShownIndex) = 0
        sngNS(tabGearTraxShownIndex) = 0
    End Sub
    ''' <summary>
    ''' The vertical span is twice the chain pitch divided by Inch, and X is set to the pitch radius
    ''' divided by Inch.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionSprocket(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = objSprocket01.dblPitchDiameter / 2 / objSprocket01.Inch
        Xmax = Xmin
        Ymin = -objSprocket01.dblChainPitch / objSprocket01.Inch
        Ymax = objSprocket01.dblChainPitch / objSprocket01.Inch
        cIx = (Abs(Xmax) + Abs(Xmin)) * sngX / picScreen.Height
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height
        m_Scale = 1 / cIy
    End Sub
    ''' <summary>
    ''' Worm view: the scale is used as fitted, with no 0.8 margin. X is centered on the zero point,
    ''' the vertical zero is shifted by the fitted Y bound, and the east-west angle is tilted by the
    ''' worm helix angle.
    ''' </summary>
    Public Sub subZoomToLineOfActionWGS()
        Dim dblXMin As Single
        Dim dblXMax As Single
        Dim dblYMin As Single
        Dim dblYMax As Single
        Dim dblXOffset As Single
        Dim dblPanner As Single
        Dim tabGearTraxShownIndex = tabGearTraxSelectedIndex
        If tabGearTraxSelectedIndex = 9 Then tabGearTraxShownIndex = tabGearTraxLastSelectedIndex
        GetFitScaleLineOfActionWGS(cI(tabGearTraxShownIndex), dblXMin, dblXMax, dblYMin, dblYMax)
        dblXOffset = dblXMax
        dblPanner = dblYMin
        If sngZeroY(tabGearTraxShownIndex) < 0 Then sngZeroY(tabGearTraxShownIndex) = 0
        sngZeroX(tabGearTraxShownIndex) = picScreen.Width / 2
        ' dblPanner holds Ymin, minus the worm pitch radius, so the vertical zero point moves by
        ' that radius converted to pixels with the scale and sngX.
        sngZeroY(tabGearTraxShownIndex) = picScreen.Height / 2 + dblPanner * cI(tabGearTraxShownIndex) * sngX
        sngEW(tabGearTraxShownIndex) = 90
        ' A right-hand worm adds the helix angle to 90 and any other hand subtracts it, so the
        ' view turns the opposite way for each hand.
        If objWorm01.Direction_Gear = WormGearSet.Direction.Right_Hand Then
            sngEW(tabGearTraxShownIndex) = 90 + objWorm01.dblWormHelixAngle
        Else
            sngEW(tabGearTraxShownIndex) = 90 - objWorm01.dblWormHelixAngle
        End If
        sngNS(tabGearTraxShownIndex) = 0
    End Sub
    ''' <summary>
    ''' Ymin and Ymax are both minus the worm pitch radius, so the summed absolute span equals the
    ''' worm pitch diameter divided by Inch. For example, a pitch diameter of 2 gives a span of 2.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionWGS(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = objWorm01.dblCirclePitch / objWorm01.Inch
        Xmax = Xmin
        Ymin = -objWorm01.dblWormPitchDiameter / 2 / objWorm01.Inch
        Ymax = Ymin
        cIx = (Abs(Xmax) + Abs(Xmin)) * sngX / picScreen.Height
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height
        m_Scale = 1 / cIy
    End Sub
    ''' <summary>
    ''' Spline view: the helper works in undivided units, so the scale is multiplied by Inch after
    ''' the 0.8 margin and the X offset is divided by Inch.
    ''' </summary>
    Public Sub subZoomToLineOfActionSpline()
        Dim dblXMin As Single
        Dim dblXMax As Single
        Dim dblYMin As Single
        Dim dblYMax As Single
        Dim dblXOffset As Single
        Dim dblPanner As Single
        Dim tabGearTraxShownIndex = tabGearTraxSelectedIndex
        If tabGearTraxSelectedIndex = 9 Then tabGearTraxShownIndex = tabGearTraxLastSelectedIndex
        GetFitScaleLineOfActionSpline(cI(tabGearTraxShownIndex), dblXMin, dblXMax, dblYMin, dblYMax)
        cI(tabGearTraxShownIndex) = (cI(tabGearTraxShownIndex) * 0.8) * objSplineEXT.Inch
        dblXOffset = dblXMax / objSplineEXT.Inch
        dblPanner = dblYMin
        If sngZeroY(tabGearTraxShownIndex) < 0 Then sngZeroY(tabGearTraxShownIndex) = 0
        ' The two Inch factors cancel here, so the zero point is half the width minus Xmax times
        ' the fitted scale times 0.8 times sngX.
        sngZeroX(tabGearTraxShownIndex) = picScreen.Width / 2 - dblXOffset * cI(tabGearTraxShownIndex) * sngX
        sngZeroY(tabGearTraxShownIndex) = picScreen.Height / 2
        sngEW(tabGearTraxShownIndex) = 0
        sngNS(tabGearTraxShownIndex) = 0
    End Sub
    ''' <summary>
    ''' Unlike the other helpers, nothing here is divided by Inch. The span is twice the external
    ''' spline's circular pitch, and X is its pitch radius.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionSpline(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = objSplineEXT.dblPitchDiameter / 2
        Xmax = Xmin
        Ymin = -objSplineEXT.dblCirclePitch
        Ymax = objSplineEXT.dblCirclePitch
        cIx = (Abs(Xmax) + Abs(Xmin)) * sngX / Me.picScreen.Height
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / Me.picScreen.Height
        m_Scale = 1 / cIy
    End Sub
    ''' <summary>
    ''' Elliptical view: resets the mate compensation angle, takes the fit from GetFitScale, doubles
    ''' that scale, zeroes both view angles and shifts the horizontal zero point by the mean of dblA
    ''' and dblB.
    ''' </summary>
    Sub subZoomToLineOfActionEllipse()
        objAPElliptical1.sngMateCompensateAngle = 0
        Dim sngX1 As Single
        Dim sngX2 As Single
        Dim sngY1 As Single
        Dim sngY2 As Single
        Dim tabGearTraxShownIndex = tabGearTraxSelectedIndex
        If tabGearTraxSelectedIndex = 9 Then tabGearTraxShownIndex = tabGearTraxLastSelectedIndex
        ' GetFitScale writes the scale for the shown tab through its first argument, and the four
        ' bound variables it fills are not used afterwards.
        GetFitScale(cI(tabGearTraxShownIndex), sngX1, sngX2, sngY1, sngY2)
        cI(tabGearTraxShownIndex) = cI(tabGearTraxShownIndex) * 2
        sngEW(tabGearTraxShownIndex) = 0
        sngNS(tabGearTraxShownIndex) = 0
        ' The horizontal offset is the mean of dblA and dblB multiplied by sngX. Vertically, zero
        ' is placed at the middle of the picture.
        sngZeroX(tabGearTraxShownIndex) = picScreen.Width / 2 - (objEllipticalGear.dblA + objEllipticalGear.dblB) / 2 * sngX
        sngZeroY(tabGearTraxShownIndex) = picScreen.Height / 2
    End Sub
End Class
