' Exports the selected design tab's geometry to DXF files. A single routine reads which tab is
' active and, for most tabs, relabels the two check boxes of a modal dialog so the user can pick
' one or two outputs. It then either builds involute X,Y data or builds the part's CAD feature set
' and passes one of its sketches to the shared DXF writers. A global options flag chooses between
' the simple writers, whose file names get a "Basic" suffix, and the full writers, which also take
' units and two extra numeric arguments. The shared blnCreatingModel flag stays raised for the
' whole export and is lowered at the end.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Public Class frmGearTrax
    Inherits System.Windows.Forms.Form

#Region "DXF"

    ''' <summary>
    ''' Tab indices 0 through 8 each map to one component. Any other index matches no case and
    ''' exports nothing, but the dialog is still disposed and the flag is still cleared.
    ''' </summary>
    Public Sub subCreateDXF()
        Dim frm As New frmDXF
        ' The flag is raised before any CAD geometry is built, and most cases set it again after
        ' OK. The last statement of the method is the only place it is cleared.
        blnCreatingModel = True
        ' Select Case matches by value, so listing case 8 before case 7 below does not change
        ' which branch runs.
        Select Case DefaultGTX.tabGearTraxSelectedIndex

            Case 0
                'Generate involute tooth data
                frm.chkPinion.Text = "Pinion"
                frm.chkGear.Text = "Gear"
                ' ShowDialog blocks until the user closes the dialog. Any result other than OK,
                ' such as Cancel, writes nothing.
                Dim result As DialogResult = frm.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    ' Basic mode appends "Basic" to the gear name, so the simple and full exports
                    ' get different file names. The rbArcs choice from the dialog is passed
                    ' straight through as the third argument.
                    If objOptions.BasicDXF = True Then
                        If frm.chkPinion.Checked Then CreateInvoluteXYFile(FileType.DXF_Simple, objSpurGear1, frm.rbArcs.Checked, objSpurGear1.strName & "Basic")
                        If frm.chkGear.Checked Then CreateInvoluteXYFile(FileType.DXF_Simple, objSpurGear2, frm.rbArcs.Checked, objSpurGear2.strName & "Basic")
                    Else
                        If frm.chkPinion.Checked Then CreateInvoluteXYFile(FileType.DXF, objSpurGear1, frm.rbArcs.Checked, objSpurGear1.strName)
                        If frm.chkGear.Checked Then CreateInvoluteXYFile(FileType.DXF, objSpurGear2, frm.rbArcs.Checked, objSpurGear2.strName)
                    End If

                End If

            Case 1
                'Generate Drawing with SolidWorks Sketch tools
                frm.chkPinion.Text = "Pinion"
                frm.chkGear.Text = "Gear"
                Dim result As DialogResult = frm.ShowDialog()
                ' This bevel branch does not check BasicDXF. It always uses the full writer with
                ' the part's units and the arguments 1, 1.
                If result = Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If frm.chkPinion.Checked Then
                        Dim PFAPinion As PartFeaturesALL
                        Dim skePinion As SketchCI

                        PFAPinion = objBevel01.PartCAD(objAPBevel01, False)
                        ' Only the revolve base sketch of the built bevel part is exported.
                        ' PartCAD is given False here, while the sprocket and belt branches pass
                        ' True.
                        skePinion = objBevel01.PartCAD(objAPBevel01, False).SketchRevolveBase.SketchCI

                        CadRoutines.DrawDXFSketch(skePinion, objBevel01.strName, objBevel01.Units, 1, 1)
                    End If
                    If frm.chkGear.Checked Then
                        Dim PFAGear As PartFeaturesALL
                        Dim skeGear As SketchCI

                        PFAGear = objBevel02.PartCAD(objAPBevel02, False)
                        skeGear = objBevel02.PartCAD(objAPBevel02, False).SketchRevolveBase.SketchCI

                        CadRoutines.DrawDXFSketch(skeGear, objBevel02.strName, objBevel02.Units, 1, 1)
                    End If
                End If

            Case 2
                'Generate Drawing with SolidWorks Sketch tools for Revolve Part Feature
                'Generate teeth outline with X,Y points
                frm.chkPinion.Text = "Revolve Sketch"
                frm.chkGear.Text = "Sprocket teeth"
                Dim result As DialogResult = frm.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If objOptions.BasicDXF = True Then
                        If frm.chkPinion.Checked Then
                            Dim PFA As PartFeaturesALL
                            Dim ske As SketchCI

                            ' Each checked box builds the sprocket feature set separately. The
                            ' revolve sketch becomes the profile file, and the extrude tooth
                            ' sketch becomes the teeth file.
                            PFA = objSprocket01.PartCAD(objAPSprocket01, True)
                            ske = PFA.SketchRevolveBase.SketchCI

                            CadRoutines.DrawDXFSketchSimple(ske, objSprocket01.strName & "RevolveBasic")
                        End If
                        If frm.chkGear.Checked Then
                            Dim PFA As PartFeaturesALL
                            Dim ske As SketchCI

                            PFA = objSprocket01.PartCAD(objAPSprocket01, True)
                            ske = PFA.SketchExtrudeTooth.SketchCI

                            ' CShort narrows the tooth count to 16 bits, so a count above 32767
                            ' throws an OverflowException before anything is written.
                            CadRoutines.DrawDXFTeethSimple(ske, CShort(objSprocket01.intNumberofTeeth), objSprocket01.strName & "TeethBasic")
                        End If

                    Else
                        If frm.chkPinion.Checked Then
                            Dim PFA As PartFeaturesALL
                            Dim ske As SketchCI

                            PFA = objSprocket01.PartCAD(objAPSprocket01, True)
                            ske = PFA.SketchRevolveBase.SketchCI

                            CadRoutines.DrawDXFSketch(ske, objSprocket01.strName & "Revolve", objSprocket01.Units, 1, 1)
                        End If
                        If frm.chkGear.Checked Then
                            Dim PFA As PartFeaturesALL
                            Dim ske As SketchCI

                            PFA = objSprocket01.PartCAD(objAPSprocket01, True)
                            ske = PFA.SketchExtrudeTooth.SketchCI

                            ' Unlike the simple teeth writer, the full teeth writer also receives
                            ' the sprocket object itself and its units.
                            CadRoutines.DrawDXFTeeth(objSprocket01, ske, CShort(objSprocket01.intNumberofTeeth), objSprocket01.strName & "Teeth", objSprocket01.Units)
                        End If
                    End If

                End If


            Case 3
                'Generate Drawing with SolidWorks Sketch tools for Revolve Part Feature
                'Generate teeth outline with X,Y points
                frm.chkPinion.Text = "Revolve Sketch"
                frm.chkGear.Text = "Pulley teeth"
                Dim result As DialogResult = frm.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If objOptions.BasicDXF = True Then
                        If frm.chkPinion.Checked Then
                            Dim PFA As PartFeaturesALL
                            Dim ske As SketchCI

                            PFA = objGearBelt01.PartCAD(objAPGearBelt01, True)
                            ske = PFA.SketchRevolveBase.SketchCI

                            CadRoutines.DrawDXFSketchSimple(ske, objGearBelt01.strName & "RevolveBasic")
                        End If
                        If frm.chkGear.Checked Then
                            ' Pulley teeth always go through the involute X,Y path with the arc
                            ' flag set to True. The dialog's rbArcs choice is not read in this
                            ' case.
                            CreateInvoluteXYFile(FileType.DXF_Simple, objGearBelt01, True, objGearBelt01.strName & "TeethBasic")
                        End If
                    Else
                        If frm.chkPinion.Checked Then
                            Dim PFA As PartFeaturesALL
                            Dim ske As SketchCI

                            PFA = objGearBelt01.PartCAD(objAPGearBelt01, True)
                            ske = PFA.SketchRevolveBase.SketchCI

                            CadRoutines.DrawDXFSketch(ske, objGearBelt01.strName & "Revolve", objGearBelt01.Units, 1, 1)
                        End If
                        If frm.chkGear.Checked Then CreateInvoluteXYFile(FileType.DXF, objGearBelt01, True, objGearBelt01.strName & "Teeth")
                    End If
                End If

            ' No dialog is shown for this tab. The revolve sketch is exported as soon as the
            ' method runs, so the user has no way to cancel, and frm is only disposed.
            Case 4
                'Generate Drawing with SolidWorks Sketch tools
                Dim PFA As PartFeaturesALL
                Dim ske As SketchCI

                PFA = objPulley01.PartCAD(objAPPulley01, False)
                ske = objPulley01.PartCAD(objAPPulley01, False).SketchRevolveBase.SketchCI

                If objOptions.BasicDXF = True Then
                    CadRoutines.DrawDXFSketchSimple(ske, objPulley01.strName & "Basic")
                Else
                    CadRoutines.DrawDXFSketch(ske, objPulley01.strName, objPulley01.Units, 1, 1)
                End If

            ' The worm also skips the dialog and builds its part through PartCADGear. BasicDXF is
            ' not checked, so this tab always writes the full format.
            Case 5
                'Generate Drawing with SolidWorks Sketch tools
                Dim PFA As PartFeaturesALL
                Dim ske As SketchCI

                PFA = objWorm01.PartCADGear(objAPWorm01)
                ske = objWorm01.PartCADGear(objAPWorm01).SketchRevolveBase.SketchCI

                CadRoutines.DrawDXFSketch(ske, objWorm01.strName, objWorm01.Units, 1, 1)

            Case 6
                'Generate Spline outline with X,Y points
                frm.chkPinion.Text = "Internal Spline (Hub)"
                frm.chkGear.Text = "External Spline (Shaft)"
                ' The hub box maps to the internal spline and the shaft box to the external
                ' spline. Both reuse the involute X,Y path and the naming rule of tab 0.
                Dim result As DialogResult = frm.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If objOptions.BasicDXF = True Then
                        If frm.chkPinion.Checked Then CreateInvoluteXYFile(FileType.DXF_Simple, objSplineINT, frm.rbArcs.Checked, objSplineINT.strName & "Basic")
                        If frm.chkGear.Checked Then CreateInvoluteXYFile(FileType.DXF_Simple, objSplineEXT, frm.rbArcs.Checked, objSplineEXT.strName & "Basic")
                    Else
                        If frm.chkPinion.Checked Then CreateInvoluteXYFile(FileType.DXF, objSplineINT, frm.rbArcs.Checked, objSplineINT.strName)
                        If frm.chkGear.Checked Then CreateInvoluteXYFile(FileType.DXF, objSplineEXT, frm.rbArcs.Checked, objSplineEXT.strName)
                    End If

                End If

            Case 8
                frm.chkPinion.Text = "Full tooth pattern"
                frm.chkGear.Text = "Not used"
                Dim result As DialogResult = frm.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    Dim ske As SketchCI

                    ' The tooth sketch is built once after OK, whichever boxes are checked, and
                    ' PartCAD receives Nothing as its first argument.
                    ske = objEllipticalGear.PartCAD(Nothing, True).SketchExtrudeTooth.SketchCI

                    ' In basic mode all three branches make the same call. A file is therefore
                    ' written even when the "Full tooth pattern" box is cleared.
                    If objOptions.BasicDXF = True Then
                        If frm.chkPinion.Checked Then
                            If objEllipticalGear.intLobes = 1 Then
                                CadRoutines.DrawDXFSketchSimple(ske, objEllipticalGear.strName & "Basic")
                            Else
                                CadRoutines.DrawDXFSketchSimple(ske, objEllipticalGear.strName & "Basic")
                            End If
                        Else
                            CadRoutines.DrawDXFSketchSimple(ske, objEllipticalGear.strName & "Basic")
                        End If

                    Else
                        ' The last two DrawDXFSketch arguments vary by branch. One lobe passes 1,
                        ' -1; any other lobe count passes -1, -1; a cleared box still exports,
                        ' passing 1, 1.
                        If frm.chkPinion.Checked Then
                            If objEllipticalGear.intLobes = 1 Then
                                CadRoutines.DrawDXFSketch(ske, objEllipticalGear.strName, objEllipticalGear.Units, 1, -1)
                            Else
                                CadRoutines.DrawDXFSketch(ske, objEllipticalGear.strName, objEllipticalGear.Units, -1, -1)
                            End If
                        Else
                            CadRoutines.DrawDXFSketch(ske, objEllipticalGear.strName, objEllipticalGear.Units, 1, 1)
                        End If
                    End If
                End If

            Case 7
                'Generate 2 Drawings with SolidWorks Sketch tools
                frm.chkPinion.Text = "Lobes"
                frm.chkGear.Text = "Pins"
                Dim result As DialogResult = frm.ShowDialog()
                ' Unlike the other dialog cases, this branch does not set blnCreatingModel again
                ' after OK. It relies on the value set at the start of the method.
                If result = Windows.Forms.DialogResult.OK Then
                    Dim c As CycloidalSet
                    ' With Option Strict Off, the active component is assigned to CycloidalSet
                    ' without a cast. If it holds another type, the conversion fails at run time.
                    c = objActiveComponent
                    If objOptions.BasicDXF = True Then
                        If frm.chkPinion.Checked Then
                            Dim ske As SketchCI

                            ' Lobes are taken from the extrude base sketch and pins from the
                            ' extrude tooth sketch. Each box writes its own file with a Lobes or
                            ' Pins suffix.
                            ske = c.PartCADLobes.SketchExtrudeBase.SketchCI

                            CadRoutines.DrawDXFSketchSimple(ske, c.strName & "LobesBasic")
                        End If
                        If frm.chkGear.Checked Then
                            Dim ske As SketchCI

                            ske = c.PartCADPins(True).SketchExtrudeTooth.SketchCI

                            CadRoutines.DrawDXFSketchSimple(ske, c.strName & "PinsBasic")
                        End If

                    Else
                        If frm.chkPinion.Checked Then
                            Dim ske As SketchCI

                            ske = c.PartCADLobes.SketchExtrudeBase.SketchCI

                            CadRoutines.DrawDXFSketch(ske, c.strName & "Lobes", c.Units, 1, 1)
                        End If

                        If frm.chkGear.Checked Then
                            Dim ske As SketchCI

                            ske = c.PartCADPins(True).SketchExtrudeTooth.SketchCI

                            CadRoutines.DrawDXFSketch(ske, c.strName & "Pins", c.Units, 1, 1)
                        End If
                    End If
                End If
        End Select
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        ' This runs for every tab, including those that never showed the dialog.
        frm.Dispose()
        ' The flag is cleared only after every write above has finished, so it stays set for the
        ' whole export.
        blnCreatingModel = False
    End Sub

#End Region

End Class
