' Holds the view-fitting code for the gear drawing form: for the current tab it works out a zoom
' factor in cI, a screen origin in sngZeroX/sngZeroY and view angles in sngEW/sngNS, all stored
' per tab index. Each zoom routine first maps tab index 9 to the last selected tab. It then calls
' a GetFitScale variant to get the drawing bounds in inches and a scale, and shrinks the scale for
' a margin. Last, it places the bounds' midpoint at the picture box centre. NormalToTransverseView
' and NormalToCutter pick the right zoom routine for each tab, and the other members keep the
' shared gear collection, the DIN spline setup and the wheel handling in step with the same global
' objects.
Partial Public Class frmGearTrax

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits the view to the line of action of the spur pair, either face-on (blnTransverse True) or
    ''' tilted by the helix angle. It resets the first mate's compensation angle, takes the fit
    ''' scale, keeps 80% of it for a margin and then picks the origin and angles. A zero mate angle
    ''' on the second gear shifts the origin along X; any other mate angle shifts it along Y by the
    ''' pitch radius.
    ''' </summary>
    Public Sub subZoomToLineOfActionSpur(ByVal blnTransverse As Boolean)
        DefaultGTX.objAPSpurGear1.sngMateCompensateAngle = 0.0#

        Dim Xmin, Ymin, Xmax, Ymax As Single
        Dim intIndex As Short
        Dim dblSum As Single
        Dim dblSumTransverseView As Single

        ' Tab index 9 does not own view state of its own here, so the last selected tab's slots
        ' are used in its place.
        intIndex = DefaultGTX.tabGearTraxSelectedIndex
        If intIndex = 9 Then
            intIndex = DefaultGTX.tabGearTraxLastSelectedIndex
        End If

        ' The bounds come back with Xmin = Xmax = pitch radius, so dblSum below is that radius.
        ' For example, radius 1.5, scale 4 and sngX 100 give an origin 600 pixels left of centre,
        ' which puts the pitch point in the middle.
        GetFitScaleLineOfActionSpur(cI(intIndex), Xmin, Xmax, Ymin, Ymax)
        ' Keeps 80% of the fitted scale so the line of action does not touch the picture edges.
        cI(intIndex) = cI(intIndex) * 0.8

        If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
            dblSum = (Xmax + Xmin) / 2
            dblSumTransverseView = (Ymax + System.Math.Abs(Ymin)) / 2
        Else
            dblSumTransverseView = (Xmax + Xmin) / 2
            dblSum = (Ymax + System.Math.Abs(Ymin)) / 2
        End If
        ' Acts on the origin left from earlier. Every branch below assigns sngZeroY again.
        If sngZeroY(intIndex) < 0 Then
            sngZeroY(intIndex) = 0
        End If
        ' For a face pair the gear is drawn with its origin centred and turned 90 degrees
        ' east-west, with no offset.
        If DefaultGTX.objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
            sngZeroX(intIndex) = CSng(picScreen.Width / 2)
            sngZeroY(intIndex) = CSng(picScreen.Height / 2)
            sngEW(intIndex) = 90
            sngNS(intIndex) = 0
        Else
            sngEW(intIndex) = 0
            If blnTransverse Then
                ' With an internal mate the Y offset is subtracted, so the pitch point sits on the
                ' other side of centre from the external case.
                If DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2 - dblSum * cI(intIndex) * sngX)
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2)
                    Else
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2)
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2 - DefaultGTX.objSpurGear1.dblPitchDiameter / DefaultGTX.objSpurGear1.Inch / 2 * cI(intIndex) * sngX)
                    End If
                Else
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2 - dblSum * cI(intIndex) * sngX)
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2)
                    Else
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2)
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2 + DefaultGTX.objSpurGear1.dblPitchDiameter / DefaultGTX.objSpurGear1.Inch / 2 * cI(intIndex) * sngX)
                    End If
                End If
                sngNS(intIndex) = 0
            Else
                If DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2 - dblSum * cI(intIndex) * sngX)
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2)
                    Else
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2)
                        ' In the tilted view with an internal mate, the Y offset is shortened by
                        ' the cosine of the helix angle of the first gear, in degrees converted by
                        ' Degree.
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2 + DefaultGTX.objSpurGear1.dblPitchDiameter / DefaultGTX.objSpurGear1.Inch / 2 * cI(intIndex) * sngX * System.Math.Cos(DefaultGTX.objSpurGear1.dblHelicalAngle * Degree))
                    End If
                Else
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2 - dblSum * cI(intIndex) * sngX)
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2)
                    Else
                        sngZeroX(intIndex) = CSng(picScreen.Width / 2)
                        sngZeroY(intIndex) = CSng(picScreen.Height / 2 + DefaultGTX.objSpurGear1.dblPitchDiameter / DefaultGTX.objSpurGear1.Inch / 2 * cI(intIndex) * sngX)
                    End If
                End If
                ' The helix tilt goes on the axis that matches the mate direction: north-south for
                ' a zero mate angle, east-west otherwise. A right-hand helix gives a positive
                ' angle and a left-hand helix a negative one.
                If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                    If DefaultGTX.objSpurGear2.Helix_Direction = HelixDirection.Right_Hand Then
                        sngNS(intIndex) = CSng(DefaultGTX.objSpurGear2.dblHelicalAngle)
                    Else
                        sngNS(intIndex) = CSng(-DefaultGTX.objSpurGear2.dblHelicalAngle)
                    End If
                    sngEW(intIndex) = 0
                Else
                    If DefaultGTX.objSpurGear2.Helix_Direction = HelixDirection.Right_Hand Then
                        sngEW(intIndex) = CSng(DefaultGTX.objSpurGear2.dblHelicalAngle)
                    Else
                        sngEW(intIndex) = CSng(-DefaultGTX.objSpurGear2.dblHelicalAngle)
                    End If
                    sngNS(intIndex) = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fits the view to the bevel pair's line of action. It turns the view east-west to the second
    ''' bevel's normal-to-cutter angle plus 90 degrees and clears north-south. With the bounds from
    ''' GetFitScaleLineOfActionBevel, Xmin = Xmax = 0 and Ymax = -Ymin, so dblSum and
    ''' dblSumTransverseView are both 0. The origin therefore lands at the picture centre.
    ''' </summary>
    Public Sub subZoomToLineOfActionBevel()
        Dim Xmin, Ymin, Xmax, Ymax As Single
        Dim intIndex As Short
        Dim dblSum As Single
        Dim dblSumTransverseView As Single

        intIndex = DefaultGTX.tabGearTraxSelectedIndex
        If intIndex = 9 Then
            intIndex = DefaultGTX.tabGearTraxLastSelectedIndex
        End If

        sngEW(intIndex) = DefaultGTX.objBevel02.sngNormalToCutter(DefaultGTX.objBevel02) + 90
        sngNS(intIndex) = 0
        GetFitScaleLineOfActionBevel(cI(intIndex), Xmin, Xmax, Ymin, Ymax)
        ' Same 80% margin as the spur line-of-action view.
        cI(intIndex) = cI(intIndex) * 0.8

        dblSum = (Xmax + Xmin) / 2
        dblSumTransverseView = (Ymax + System.Math.Abs(Ymin)) / 2

        sngZeroX(intIndex) = CSng(picScreen.Width / 2 - dblSum * cI(intIndex) * sngX)
        sngZeroY(intIndex) = CSng(dblSumTransverseView * cI(intIndex) * sngY + picScreen.Height / 2)

        If sngZeroY(intIndex) < 0 Then
            'This is to force the bevel into the screen.
            sngZeroY(intIndex) = 0
        End If
        ' The mate compensation is cleared on the active position only when one exists.
        If Not Default1.objActivePosition Is Nothing Then
            Default1.objActivePosition.sngMateCompensateAngle = 0.0#
        End If

    End Sub

    ''' <summary>
    ''' Fits the whole assembly on screen. GetFitScale collects the bounds of every placed
    ''' component, and its scale is also kept in sngFitScale with no further reduction, since
    ''' GetFitScale already applies its own 0.75 margin.
    ''' </summary>
    Public Sub subZoomToFit()
        Dim Xmin, Ymin, Xmax, Ymax As Single
        Dim intIndex As Short
        Dim dblSum As Single
        Dim dblSumTransverseView As Single

        intIndex = DefaultGTX.tabGearTraxSelectedIndex
        If intIndex = 9 Then
            intIndex = DefaultGTX.tabGearTraxLastSelectedIndex
        End If

        GetFitScale(cI(intIndex), Xmin, Xmax, Ymin, Ymax)
        sngFitScale = cI(intIndex)

        If intIndex = 8 Then        'Ellipse
            ' The elliptical tab averages the mean of its A and B, in inches, with |Xmin| instead
            ' of using Xmax.
            dblSum = CSng((System.Math.Abs(DefaultGTX.objEllipticalGear.dblA + DefaultGTX.objEllipticalGear.dblB) / 2 / DefaultGTX.objEllipticalGear.Inch + System.Math.Abs(Xmin)) / 2) 'Half distance between centers
            dblSumTransverseView = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) / 2 + Ymin
        Else
            ' Gives the midpoint when Xmin <= 0 <= Xmax, which holds because the bounds start at
            ' 0. For example, Xmin = -2 and Xmax = 4 give (4 + 2) / 2 - 2 = 1, the centre of the
            ' span.
            dblSum = (System.Math.Abs(Xmax) + System.Math.Abs(Xmin)) / 2 + Xmin
            dblSumTransverseView = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) / 2 + Ymin
        End If
        ' X is negated because screen X grows the same way as drawing X. Y is added because screen
        ' Y grows downward.
        sngZeroX(intIndex) = CSng(-dblSum * cI(intIndex) * sngX + picScreen.Width / 2)
        sngZeroY(intIndex) = CSng(dblSumTransverseView * cI(intIndex) * sngY + picScreen.Height / 2)
        If Not Default1.objActivePosition Is Nothing Then
            Default1.objActivePosition.sngMateCompensateAngle = 0.0#
        End If
        ' Planetary positions are set again after the refit, but only when a planet mode is
        ' selected.
        If objAssemblyGearTeq.Mode_Planet <> Options.PlanetMode.None Then objAssemblyGearTeq.SetPlanetaryAPs()

    End Sub

    ''' <summary>
    ''' Builds the bounds for the bevel line-of-action view. X is pinned at 0 and Y spans plus and
    ''' minus 0.8 circular pitch of the first bevel, in inches. The scale makes that vertical span
    ''' fill the picture height.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionBevel(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)

        'Allow center line of pitch surface (spur/helical) to be centered at m_Scale
        Xmin = 0
        Xmax = Xmin

        Ymin = CSng((DefaultGTX.objBevel01.dblCirclePitch * 0.8) / DefaultGTX.objBevel01.Inch)
        Ymax = -Ymin


        ' Both cIx and cIy are shared fields that are overwritten here. With Xmax = Xmin = 0, cIx
        ' is 0.
        cIx = (Xmax + Xmin) / 2 * picScreen.Width / sngX
        cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height

        ' Only the height sets the scale. For example, a circular pitch of 0.5 inch gives a span
        ' of 0.8; with sngY 100 and a height of 400, cIy is 0.2 and the scale is 5.
        m_Scale = 1 / cIy

    End Sub

    ''' <summary>
    ''' Spur version of the line-of-action bounds. X is set to a single pitch radius in inches: the
    ''' negative radius of gear 1 when gear 2 is internal, gear 2's radius when gear 1 is a face,
    ''' otherwise gear 1's radius. Y spans plus and minus 0.8 circular pitch.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionSpur(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)

        'Allow center line of pitch surface (spur/helical) to be centered at m_Scale
        If DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            Xmin = CSng(-DefaultGTX.objSpurGear1.dblPitchDiameter / 2 / DefaultGTX.objSpurGear1.Inch)
            Xmax = Xmin
        ElseIf DefaultGTX.objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
            ' Gear 2's diameter is divided by gear 1's Inch factor here.
            Xmin = CSng(DefaultGTX.objSpurGear2.dblPitchDiameter / 2 / DefaultGTX.objSpurGear1.Inch)
            Xmax = Xmin
        Else
            Xmin = CSng(DefaultGTX.objSpurGear1.dblPitchDiameter / 2 / DefaultGTX.objSpurGear1.Inch)
            Xmax = Xmin
        End If

        Ymin = CSng((DefaultGTX.objSpurGear1.dblCirclePitch * 0.8) / DefaultGTX.objSpurGear1.Inch)
        Ymax = -Ymin


        cIx = (Xmax + Xmin) / 2 * picScreen.Width / sngX
        cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height

        ' The scale comes from the vertical span alone, as in the bevel version, so a wide pitch
        ' radius does not shrink the view.
        m_Scale = 1 / cIy

    End Sub

    ''' <summary>
    ''' Grows a bounding box over every assembly position by adding and subtracting each component's
    ''' pitch radius from its centre, in inches. It then applies per-type factors and turns the box
    ''' into a scale that fits the tighter screen axis. The bounds are updated, not reset, so
    ''' callers must pass zeroed values, which keeps the origin inside the box.
    ''' </summary>
    Private Sub GetFitScale(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)

        Dim objTemp As Object
        Dim SngInch, SngDiameter As Single
        Dim gear As Spur

        ' The loop stops at the first position with no component, so positions after it are never
        ' measured.
        For Each objAssyPosition As AssyPosition In Default1.objAssemblyGearTeq.colAssyPositions
            objTemp = objAssyPosition.objComponent
            If objTemp Is Nothing Then
                'Until equation is established or until user custom assembles more than positions available
                Exit For
            End If
            ' objTemp is late-bound, so inch and dblpitchDiameter are looked up at run time on
            ' whatever component type is placed.
            SngInch = objTemp.inch
            SngDiameter = CSng(objTemp.dblpitchDiameter / 2 / SngInch)

            'XMin displays the farthest left

            If Xmax < (objAssyPosition.dblX + objTemp.dblpitchDiameter / 2) / SngInch Then Xmax = CSng((objAssyPosition.dblX + objTemp.dblpitchDiameter / 2) / SngInch)
            If Xmin > (objAssyPosition.dblX - objTemp.dblpitchDiameter / 2) / SngInch Then Xmin = CSng((objAssyPosition.dblX - objTemp.dblpitchDiameter / 2) / SngInch)
            If Ymax < (objAssyPosition.dblY + objTemp.dblpitchDiameter / 2) / SngInch Then Ymax = CSng((objAssyPosition.dblY + objTemp.dblpitchDiameter / 2) / SngInch)
            If Ymin > (objAssyPosition.dblY - objTemp.dblpitchDiameter / 2) / SngInch Then Ymin = CSng((objAssyPosition.dblY - objTemp.dblpitchDiameter / 2) / SngInch)

            If TypeOf (objTemp) Is Spur Then
                gear = CType(objTemp, Spur)
                ' A rack is sized by how far it travels along its mate direction: sin(mate angle)
                ' times circular pitch times (teeth + teeth times compensation / PI2), plus the
                ' position's X. Both limits are tested against that reach.
                If gear.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                    'GearTrax simulates meshing from 0 to 1 teeth of the gear.

                    If Xmax < Math.Sin(objAssyPosition.sngMateAngle * Degree) * (gear.dblCirclePitch / gear.Inch * (gear.intNumberOfTeeth + gear.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / PI2)) + objAssyPosition.dblX / gear.Inch Then
                        Xmax = CSng(Math.Sin(objAssyPosition.sngMateAngle * Degree) * gear.dblCirclePitch / gear.Inch * (gear.intNumberOfTeeth + gear.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / PI2 _
                        ) + objAssyPosition.dblX / gear.Inch)
                    End If

                    If Xmin > Math.Sin(objAssyPosition.sngMateAngle * Degree) * (gear.dblCirclePitch / gear.Inch * (gear.intNumberOfTeeth + gear.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / PI2)) + objAssyPosition.dblX / gear.Inch Then
                        Xmin = CSng(Math.Sin(objAssyPosition.sngMateAngle * Degree) * gear.dblCirclePitch / gear.Inch * (gear.intNumberOfTeeth + gear.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / PI2 _
                        ) + objAssyPosition.dblX / gear.Inch)
                    End If

                    ' For a rack, the Y bounds are replaced by the X bounds, so the box becomes
                    ' square over the rack's travel.
                    Ymax = Xmax
                    Ymin = Xmin
                End If
            ElseIf TypeOf (objTemp) Is Bevel Then
                ' Each bevel position enlarges the whole box built so far by 1.3. Two bevels
                ' therefore give 1.69.
                Dim DifFromSpurAndBevel As New Single
                DifFromSpurAndBevel = 1.3
                Xmax = Xmax * DifFromSpurAndBevel
                Xmin = Xmin * DifFromSpurAndBevel
                Ymax = Ymax * DifFromSpurAndBevel
                Ymin = Ymin * DifFromSpurAndBevel
            ElseIf TypeOf (objTemp) Is WormGearSet Then
                With CType(objTemp, WormGearSet)
                    ' For a worm set the box is rescaled by terms of its own pitch diameter,
                    ' centre distance and worm pitch diameter, each divided by Inch. The four
                    ' sides use different factors.
                    Xmax = CSng((Xmax * .dblPitchDiameter / 4 / .Inch))
                    Xmin = CSng((Xmin * .dblPitchDiameter / 4 / .Inch))
                    Ymin = CSng((Ymin * (.dblPitchDiameter / 16 + .dblCenterDistance) / .Inch))
                    Ymax = CSng((Ymax * .dblWormPitchDiameter / 16 / .Inch))
                End With
            ElseIf TypeOf (objTemp) Is ACMEScrewThreadSet Then
                With CType(objTemp, ACMEScrewThreadSet)
                    ' For a screw set the box is scaled by its length times Inch.
                    Dim LengthFitConstant As Single = CSng(.dblScrewLength * .Inch)
                    Xmax = Xmax * LengthFitConstant
                    Xmin = Xmin * LengthFitConstant
                    Ymax = Ymax * LengthFitConstant
                    Ymin = Ymin * LengthFitConstant
                End With
            ElseIf TypeOf (objTemp) Is CycloidalSet Then
                ' Cycloidal and elliptical sets use a factor of 1 and leave the box unchanged.
                Dim SetCon As New Single
                SetCon = 1
                Xmax = Xmax * SetCon
                Xmin = Xmin * SetCon
                Ymax = Ymax * SetCon
                Ymin = Ymin * SetCon
            ElseIf TypeOf (objTemp) Is Elliptical Then
                Dim SetCon As New Single
                SetCon = 1
                Xmax = Xmax * SetCon
                Xmin = Xmin * SetCon
                Ymax = Ymax * SetCon
                Ymin = Ymin * SetCon
            Else
                'Do nothing
            End If

        Next objAssyPosition

        ' If any bound is exactly zero, the scale and both ratios fall back to 1 and no division
        ' takes place.
        If (Xmax = 0 Or Xmin = 0 Or Ymax = 0 Or Ymin = 0) Then
            cIx = 1
            cIy = 1
            m_Scale = 1
        Else
            ' cIx and cIy are the drawing spans in screen units per pixel of picture size. The
            ' larger one limits the fit. For example, an X span of 6 with sngX 100 on a width of
            ' 600 gives cIx = 1, and a Y span of 3 with sngY 100 on a height of 400 gives cIy =
            ' 0.75. So the scale is 1, then 0.75 after the margin.
            cIx = (System.Math.Abs(Xmax) + System.Math.Abs(Xmin)) * sngX / picScreen.Width
            cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height

            If cIx < cIy Then
                m_Scale = 1 / cIy
            Else
                m_Scale = 1 / cIx
            End If

            m_Scale = CSng(m_Scale * 0.75)
            'This 0.75 factor is to widen the margin a bit

            If m_Scale > 1000000.0# Then
                m_Scale = 1
            End If

            ' The ratios are stored inverted, so in the example above cIx becomes 1 and cIy about
            ' 1.333.
            cIx = 1 / cIx
            cIy = 1 / cIy
        End If

    End Sub


    ''' <summary>
    ''' Clearing first means repeated calls do not add duplicates. The twelve objects are added
    ''' without keys in a fixed order, so positional lookups in this collection, which start at 1,
    ''' follow this order.
    ''' </summary>
    Public Sub colGearsRedo()
        'This is being called after a deserialize of the file has occured
        'The problem is that all other objects are still pointing to the old
        'references.  VB does not modify other objects variables to match old
        'references to new references. Thus here objects are malformed and 
        'concepts do not work together.
        Default1.colGears.Clear()
        Default1.colGears.Add(DefaultGTX.objSpurGear1, , ,)
        Default1.colGears.Add(DefaultGTX.objSpurGear2, , ,)
        Default1.colGears.Add(DefaultGTX.objBevel01, , ,)
        Default1.colGears.Add(DefaultGTX.objBevel02, , ,)
        Default1.colGears.Add(DefaultGTX.objSprocket01, , ,)
        Default1.colGears.Add(DefaultGTX.objGearBelt01, , ,)
        Default1.colGears.Add(DefaultGTX.objPulley01, , ,)
        Default1.colGears.Add(DefaultGTX.objWorm01, , ,)
        Default1.colGears.Add(DefaultGTX.objSplineEXT, , ,)
        Default1.colGears.Add(DefaultGTX.objSplineINT, , ,)
        Default1.colGears.Add(DefaultGTX.objCycloidalSet, , ,)
        Default1.colGears.Add(DefaultGTX.objEllipticalGear, , ,)
    End Sub

    ''' <summary>
    ''' Maps the active component's exact run-time type to the matching first object held in
    ''' DefaultGTX. The Select compares Type objects for equality, so a derived type does not match.
    ''' Cycloidal, elliptical and any other type fall through to Nothing.
    ''' </summary>
    Public Function ActiveObject() As Object
        Dim objType As System.Type

        If Default1.objActiveComponent Is Nothing Then
            Return Nothing
        Else
            objType = Default1.objActiveComponent.GetType

            Select Case objType
                Case GetType(Spur)
                    Return DefaultGTX.objSpurGear1
                Case GetType(Bevel)
                    Return DefaultGTX.objBevel01
                Case GetType(Sprocket)
                    Return DefaultGTX.objSprocket01
                Case GetType(GearBelt)
                    Return DefaultGTX.objGearBelt01
                Case GetType(BeltPulley)
                    Return DefaultGTX.objPulley01
                Case GetType(WormGearSet)
                    Return DefaultGTX.objWorm01
                Case GetType(SplineExternal)
                    Return DefaultGTX.objSplineEXT
                Case GetType(SplineInternal)
                    Return DefaultGTX.objSplineINT
                Case Else
                    'Do Nothing
            End Select
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Sets up the external and internal spline pair for a DIN 5480 module and tooth count.
    ''' Out-of-series input only shows a message and changes nothing.
    ''' </summary>
    Public Sub SetDIN5480_Ref_Dia_and_Modification(ByVal myModule As Double, ByVal myTeeth As Short)

        If Formulas.blnDINTeethCheck(myModule, myTeeth) = True Then
            Dim RefDia() As Integer
            Dim index As Integer
            Dim refDiaSelection As Integer
            Dim AddModCoef As Double
            RefDia = Formulas.dblDINRefDiaByTeeth(myModule, myTeeth)

            ' Candidate reference diameters are picked by dialog buttons. One candidate is taken
            ' as is, two map to Yes/No, and three map to Yes/No/Cancel, so Cancel still selects
            ' the third. Any other count leaves index at 0.
            Select Case RefDia.Length
                Case Is = 1
                    index = RefDia(0)
                Case Is = 2
                    Dim msg As DialogResult = MessageBox.Show("For " & myTeeth.ToString & " teeth there are two (2) optional reference diameters.  Select YES for " & RefDia(0).ToString & " or NO for " & RefDia(1).ToString, "GearTrax", MessageBoxButtons.YesNo)
                    If msg = DialogResult.Yes Then
                        index = RefDia(0)
                    Else
                        index = RefDia(1)
                    End If
                Case Is = 3
                    Dim msg As DialogResult = MessageBox.Show("For " & myTeeth.ToString & " teeth there are three (3) optional reference diameters.  Select YES for " & RefDia(0).ToString & " or NO for " & RefDia(1).ToString & " or CANCEL for " & RefDia(2).ToString, "GearTrax", MessageBoxButtons.YesNoCancel)
                    If msg = DialogResult.Yes Then
                        index = RefDia(0)
                    ElseIf msg = DialogResult.No Then
                        index = RefDia(1)
                    Else  'Cancel
                        index = RefDia(2)
                    End If
            End Select
            refDiaSelection = index
            AddModCoef = Formulas.dblDINShaftAddModCoef(myModule, CShort(refDiaSelection), myTeeth)
            ' The shaft gets the addendum modification coefficient and the hub gets its negative,
            ' so the pair's modifications cancel.
            DefaultGTX.objSplineEXT.dblAddModCoef = AddModCoef
            DefaultGTX.objSplineINT.dblAddModCoef = -AddModCoef
            DefaultGTX.objSplineEXT.intNumberOfTeeth = myTeeth
            DefaultGTX.objSplineINT.intNumberOfTeeth = myTeeth
            ' Converts the module in millimetres to diametral pitch. For example, module 2 gives
            ' 25.4 / 2 = 12.7.
            DefaultGTX.objSplineEXT.dblDiametralPitch = 25.4 / myModule
            DefaultGTX.objSplineINT.dblDiametralPitch = 25.4 / myModule
            If AddModCoef = 0 Then
                MessageBox.Show("GearTrax calculated the AMC as 0.  Please contact Oblavio with the module and number of teeth.", "GearTrax")
            End If
        Else
            MessageBox.Show("Value is outside of the preferred series.", "GearTrax")
        End If

    End Sub

    ''' <summary>
    ''' Marks every wheel event as handled and does not call the base handler, so the form raises no
    ''' MouseWheel event of its own.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim h As System.Windows.Forms.HandledMouseEventArgs = CType(e, System.Windows.Forms.HandledMouseEventArgs)
        h.Handled = True 'Disables the mouse scroll wheel for zooming in and out.
    End Sub

    ''' <summary>
    ''' Sets both view angles of the current tab to 330 degrees and redraws the picture box when it
    ''' exists.
    ''' </summary>
    Public Sub IsometricCI()
        Dim intIndex As Short

        intIndex = DefaultGTX.tabGearTraxSelectedIndex
        If intIndex = 9 Then
            intIndex = DefaultGTX.tabGearTraxLastSelectedIndex
        End If
        sngEW(intIndex) = 330
        sngNS(intIndex) = 330
        If Not picScreen Is Nothing Then
            picScreen.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Routes a transverse-view request to the zoom routine for the current tab. The spur tab uses
    ''' the face-on view, and tab 7 is left untouched.
    ''' </summary>
    Public Sub NormalToTransverseView()
        Dim intIndex As Short

        intIndex = DefaultGTX.tabGearTraxSelectedIndex
        If intIndex = 9 Then
            intIndex = DefaultGTX.tabGearTraxLastSelectedIndex
        End If
        Select Case intIndex
            Case 0
                subZoomToLineOfActionSpur(True)
            Case 1
                subZoomToLineOfActionBevel()
            Case 2
                subZoomToLineOfActionSprocket()
            Case 3
                subZoomToLineOfActionGearBelt()
            Case 4
                subZoomToLineOfActionBeltPulley()
            Case 5
                subZoomToLineOfActionWGS()
            Case 6
                subZoomToLineOfActionSpline()
            Case 7
                'Do nothing
            Case 8
                subZoomToLineOfActionEllipse()
            Case Else
                ' This fallback writes at the raw selected index, not at the one remapped from 9.
                ' It uses the active component's own normal-to-cutter angle.
                sngEW(DefaultGTX.tabGearTraxSelectedIndex) = CSng(Default1.objActiveComponent.sngNormalToCutter(Default1.objActiveComponent))
                sngNS(DefaultGTX.tabGearTraxSelectedIndex) = 0
        End Select

    End Sub

    ''' <summary>
    ''' Same routing as NormalToTransverseView, except that the spur tab gets the helix-tilted view.
    ''' </summary>
    Public Sub NormalToCutter()
        Dim intIndex As Short

        intIndex = DefaultGTX.tabGearTraxSelectedIndex
        If intIndex = 9 Then
            intIndex = DefaultGTX.tabGearTraxLastSelectedIndex
        End If
        Select Case intIndex
            Case 0
                subZoomToLineOfActionSpur(False)
                ' Both toolbar check states are cleared only for the spur tab. The other tabs
                ' leave them as they are.
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
            Case 1
                subZoomToLineOfActionBevel()
            Case 2
                subZoomToLineOfActionSprocket()
            Case 3
                subZoomToLineOfActionGearBelt()
            Case 4
                subZoomToLineOfActionBeltPulley()
            Case 5
                subZoomToLineOfActionWGS()
            Case 6
                subZoomToLineOfActionSpline()
            Case 7
                'Do nothing
            Case 8
                subZoomToLineOfActionEllipse()
            Case Else
                sngEW(DefaultGTX.tabGearTraxSelectedIndex) = CSng(Default1.objActiveComponent.sngNormalToCutter(Default1.objActiveComponent))
                sngNS(DefaultGTX.tabGearTraxSelectedIndex) = 0
        End Select
    End Sub

End Class
