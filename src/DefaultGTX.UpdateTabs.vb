' Sets which input boxes on the selected gear tab can be edited, based on the standard or method
' stored in that tab's gear object, and sets the main window title from the edition and major
' version number. UpdateTABs reads shared module state: blnOpeningFile, frmGearTrax,
' tabGearTraxSelectedIndex and the gear objects objSpurGear1, objBevel01, objWorm01,
' objSprocket01, objSplineEXT, objSplineINT and objCycloidalSet. Only the branch for the selected
' tab index runs, so a tab's boxes change only when this method is called while that tab is
' selected. Other tabs keep whatever read-only state they last had. After the updates the
' picScreen control on frmGearTrax is redrawn.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Module DefaultGTX



#Region "Gear Object Variables"

#End Region


	''' <summary>
	''' Update the TABs
	''' </summary>
	''' <remarks></remarks>
	Public Sub UpdateTABs()

		'exit if opening file-no need to reset tabs
		If blnOpeningFile OrElse frmGearTrax Is Nothing OrElse frmGearTrax.blnStarting = True Then Exit Sub

		' Built before the Try from the edition prefix and the major version number only, so minor
		' and build numbers never appear. For example, a major version of 7 gives "GearTraxPRO-7"
		' in PRO mode and "GearTrax-7" otherwise.
		Dim sVersion As String

		' PROMode only chooses the title prefix here; it does not change which boxes are editable.
		If PROMode Then
			sVersion = "GearTraxPRO-" & My.Application.Info.Version.Major.ToString()
		Else
			sVersion = "GearTrax-" & My.Application.Info.Version.Major.ToString()
		End If

		' The Catch block is empty, so any exception is swallowed. Boxes set before the failure
		' keep their new state and later ones keep their old state. The title assignment also sits
		' inside this block and is skipped when an earlier statement throws.
		Try
			' Only the .Text assignment at the end uses the With target; every text box, label and
			' check box below is named without a dot.
			With Form1
				' Only indices 0, 1, 2, 5, 6 and 7 have branches. Any other index, 3 or 4 for
				' example, changes no controls but still reaches the title assignment.
				Select Case tabGearTraxSelectedIndex
					Case 0 'Spur gear
						' The spur tab has three levels. Free_Form unlocks all 26 boxes,
						' Custom_Coefficients unlocks only the two pressure-angle boxes, and every
						' other standard locks all 26. Each box is set in every branch, so no box
						' keeps an old state after a change of standard.
						Select Case objSpurGear1.Gear_Standard
							' In this mode the user can enter every dimension and limit for both
							' members directly, the p and g boxes of each pair alike.
							Case Spur.Standards.Free_Form
								txtSpurPressureAngle.IsReadOnly = False
								txtSpurPressureAngleNormal.IsReadOnly = False
								txtSpurMajorDiameterp.IsReadOnly = False
								txtSpurMajorDiameterg.IsReadOnly = False
								txtSpurMinorDiameterp.IsReadOnly = False
								txtSpurMinorDiameterg.IsReadOnly = False
								txtSpurAddendump.IsReadOnly = False
								txtSpurAddendumg.IsReadOnly = False
								txtSpurDedendump.IsReadOnly = False
								txtSpurDedendumg.IsReadOnly = False
								txtSpurFilletRadiusp.IsReadOnly = False
								txtSpurFilletRadiusg.IsReadOnly = False
								txtSpurToothThicknessp.IsReadOnly = False
								txtSpurToothThicknessg.IsReadOnly = False
								txtSpurTransversep.IsReadOnly = False
								txtSpurTransverseg.IsReadOnly = False
								txtSpurNormalp.IsReadOnly = False
								txtSpurNormalg.IsReadOnly = False
								txtSpurNormalMinp.IsReadOnly = False
								txtSpurNormalMing.IsReadOnly = False
								txtTransverseSpaceWidthp.IsReadOnly = False
								txtTransverseSpaceWidthg.IsReadOnly = False
								txtNormalSpaceWidthp.IsReadOnly = False
								txtNormalSpaceWidthg.IsReadOnly = False
								txtNormalSpaceWidthMaxp.IsReadOnly = False
								txtNormalSpaceWidthMaxg.IsReadOnly = False
							' Only the transverse and normal pressure angles stay editable. All
							' diameters, addendum, dedendum, fillet, thickness and space-width
							' boxes are locked for both members.
							Case Spur.Standards.Custom_Coefficients
								txtSpurPressureAngle.IsReadOnly = False
								txtSpurPressureAngleNormal.IsReadOnly = False
								txtSpurMajorDiameterp.IsReadOnly = True
								txtSpurMajorDiameterg.IsReadOnly = True
								txtSpurMinorDiameterp.IsReadOnly = True
								txtSpurMinorDiameterg.IsReadOnly = True
								txtSpurAddendump.IsReadOnly = True
								txtSpurAddendumg.IsReadOnly = True
								txtSpurDedendump.IsReadOnly = True
								txtSpurDedendumg.IsReadOnly = True
								txtSpurFilletRadiusp.IsReadOnly = True
								txtSpurFilletRadiusg.IsReadOnly = True
								txtSpurToothThicknessp.IsReadOnly = True
								txtSpurToothThicknessg.IsReadOnly = True
								txtSpurTransversep.IsReadOnly = True
								txtSpurTransverseg.IsReadOnly = True
								txtSpurNormalp.IsReadOnly = True
								txtSpurNormalg.IsReadOnly = True
								txtSpurNormalMinp.IsReadOnly = True
								txtSpurNormalMing.IsReadOnly = True
								txtTransverseSpaceWidthp.IsReadOnly = True
								txtTransverseSpaceWidthg.IsReadOnly = True
								txtNormalSpaceWidthp.IsReadOnly = True
								txtNormalSpaceWidthg.IsReadOnly = True
								txtNormalSpaceWidthMaxp.IsReadOnly = True
								txtNormalSpaceWidthMaxg.IsReadOnly = True
							' Any standard other than the two above locks every box, including
							' both pressure-angle boxes.
							Case Else
								txtSpurPressureAngle.IsReadOnly = True
								txtSpurPressureAngleNormal.IsReadOnly = True
								txtSpurMajorDiameterp.IsReadOnly = True
								txtSpurMajorDiameterg.IsReadOnly = True
								txtSpurMinorDiameterp.IsReadOnly = True
								txtSpurMinorDiameterg.IsReadOnly = True
								txtSpurAddendump.IsReadOnly = True
								txtSpurAddendumg.IsReadOnly = True
								txtSpurDedendump.IsReadOnly = True
								txtSpurDedendumg.IsReadOnly = True
								txtSpurFilletRadiusp.IsReadOnly = True
								txtSpurFilletRadiusg.IsReadOnly = True
								txtSpurToothThicknessp.IsReadOnly = True
								txtSpurToothThicknessg.IsReadOnly = True
								txtSpurTransversep.IsReadOnly = True
								txtSpurTransverseg.IsReadOnly = True
								txtSpurNormalp.IsReadOnly = True
								txtSpurNormalg.IsReadOnly = True
								txtSpurNormalMinp.IsReadOnly = True
								txtSpurNormalMing.IsReadOnly = True
								txtTransverseSpaceWidthp.IsReadOnly = True
								txtTransverseSpaceWidthg.IsReadOnly = True
								txtNormalSpaceWidthp.IsReadOnly = True
								txtNormalSpaceWidthg.IsReadOnly = True
								txtNormalSpaceWidthMaxp.IsReadOnly = True
								txtNormalSpaceWidthMaxg.IsReadOnly = True
						End Select
					Case 1 'Bevel
						' The bevel boxes depend on the manufacturing method, not on a standard.
						' Free_Form unlocks all 11 boxes and any other method locks them. The
						' fillet radius is a single box with no p or g pair.
						Select Case objBevel01.Manufacturing_Method
							Case Bevel.ManuFacturingMethod.Free_Form
								txtBevelAddendump.IsReadOnly = False
								txtBevelAddendumg.IsReadOnly = False
								txtBevelDedendump.IsReadOnly = False
								txtBevelDedendumg.IsReadOnly = False
								txtBevelPitchAnglep.IsReadOnly = False
								txtBevelPitchAngleg.IsReadOnly = False
								txtBevelFaceAnglep.IsReadOnly = False
								txtBevelFaceAngleg.IsReadOnly = False
								txtBevelToothThicknessp.IsReadOnly = False
								txtBevelToothThicknessg.IsReadOnly = False
								txtBevelFilletRadius.IsReadOnly = False
							Case Else
								txtBevelAddendump.IsReadOnly = True
								txtBevelAddendumg.IsReadOnly = True
								txtBevelDedendump.IsReadOnly = True
								txtBevelDedendumg.IsReadOnly = True
								txtBevelPitchAnglep.IsReadOnly = True
								txtBevelPitchAngleg.IsReadOnly = True
								txtBevelFaceAnglep.IsReadOnly = True
								txtBevelFaceAngleg.IsReadOnly = True
								txtBevelToothThicknessp.IsReadOnly = True
								txtBevelToothThicknessg.IsReadOnly = True
								txtBevelFilletRadius.IsReadOnly = True
						End Select
					Case 5 'Worms
						' Custom_Coefficients, DIN_867 and both ASA standards unlock all five worm
						' boxes. ANSI_AGMA_6022_C93 locks the addendum, clearance and fillet
						' coefficients but leaves both pressure angles editable. Any other
						' standard locks all five.
						Select Case objWorm01.Gear_Standard
							Case WormGearSet.Standards.Custom_Coefficients
								txtWGSCoefAdd.IsReadOnly = False
								txtWGSCoefClear.IsReadOnly = False
								txtWGSCoefFillet.IsReadOnly = False
								txtWGSPressureAngle.IsReadOnly = False
								txtWGSPressureAngleNormal.IsReadOnly = False
							' This is the only worm standard with a mixed result: the three
							' coefficient boxes are read-only while the pressure angles remain
							' editable.
							Case WormGearSet.Standards.ANSI_AGMA_6022_C93
								txtWGSCoefAdd.IsReadOnly = True
								txtWGSCoefClear.IsReadOnly = True
								txtWGSCoefFillet.IsReadOnly = True
								txtWGSPressureAngle.IsReadOnly = False
								txtWGSPressureAngleNormal.IsReadOnly = False
							Case WormGearSet.Standards.DIN_867
								txtWGSCoefAdd.IsReadOnly = False
								txtWGSCoefClear.IsReadOnly = False
								txtWGSCoefFillet.IsReadOnly = False
								txtWGSPressureAngle.IsReadOnly = False
								txtWGSPressureAngleNormal.IsReadOnly = False
							Case WormGearSet.Standards.Fine_Pitch_ASA_B6_9_1956, _
									WormGearSet.Standards.Coarse_Pitch_ASA_B6_9_1956
								txtWGSCoefAdd.IsReadOnly = False
								txtWGSCoefClear.IsReadOnly = False
								txtWGSCoefFillet.IsReadOnly = False
								txtWGSPressureAngle.IsReadOnly = False
								txtWGSPressureAngleNormal.IsReadOnly = False
							Case Else
								txtWGSCoefAdd.IsReadOnly = True
								txtWGSCoefClear.IsReadOnly = True
								txtWGSCoefFillet.IsReadOnly = True
								txtWGSPressureAngle.IsReadOnly = True
								txtWGSPressureAngleNormal.IsReadOnly = True
						End Select
					Case 2 'Sprockets
						' The single-duty check box is available only when the sprocket is double
						' pitch.
						If objSprocket01.bSprocketDoublePitch = True Then
							chkDoublePitchSingleDuty.Enabled = True
						Else
							' Unchecking it while disabling it means it cannot stay checked while
							' unavailable. Enabling it again later does not restore an earlier
							' check.
							chkDoublePitchSingleDuty.Enabled = False
							chkDoublePitchSingleDuty.Checked = False
						End If
					Case 6 'Spline
						' The external and internal splines are handled separately, each by its
						' own Standard. The setting that decides read-only depends on the standard
						' family: Tolerance_Class for the ANSI standards, Tolerance_Class_JIS for
						' JIS_B_1603 and Deviation for the DIN standards. For example, an external
						' DIN_5480 spline whose Deviation is No_Class gets nine editable boxes. A
						' standard outside these three families has no Case Else here, so its
						' boxes keep their previous state.
						Select Case objSplineEXT.Standard
							Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, _
								   SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
								' No_Class unlocks the nine external limit and fillet boxes so
								' they can be typed in. Any real tolerance class locks all nine.
								Select Case objSplineEXT.Tolerance_Class
									Case SplineExternal.enumTolerance_Class.No_Class
										txtSplineDiameterMajorMaximumEXT.IsReadOnly = False
										txtSplineDiameterMinorMaximumEXT.IsReadOnly = False
										txtSplineDiameterMajorMinimumEXT.IsReadOnly = False
										txtSplineDiameterMinorMinimumEXT.IsReadOnly = False
										txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = False
										txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = False
										txtFilletRadiusEXT.IsReadOnly = False
									Case Else
										txtSplineDiameterMajorMaximumEXT.IsReadOnly = True
										txtSplineDiameterMinorMaximumEXT.IsReadOnly = True
										txtSplineDiameterMajorMinimumEXT.IsReadOnly = True
										txtSplineDiameterMinorMinimumEXT.IsReadOnly = True
										txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = True
										txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = True
										txtFilletRadiusEXT.IsReadOnly = True
								End Select
							Case SplineInherit.InternationalStandard.JIS_B_1603
								' The JIS branch reads a separate JIS tolerance property, but its
								' No_Class result matches the ANSI branch: nine boxes editable,
								' otherwise nine locked.
								Select Case objSplineEXT.Tolerance_Class_JIS
									Case SplineExternal.enumTolerance_ClassJIS.No_Class
										txtSplineDiameterMajorMaximumEXT.IsReadOnly = False
										txtSplineDiameterMinorMaximumEXT.IsReadOnly = False
										txtSplineDiameterMajorMinimumEXT.IsReadOnly = False
										txtSplineDiameterMinorMinimumEXT.IsReadOnly = False
										txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = False
										txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = False
										txtFilletRadiusEXT.IsReadOnly = False
									Case Else
										txtSplineDiameterMajorMaximumEXT.IsReadOnly = True
										txtSplineDiameterMinorMaximumEXT.IsReadOnly = True
										txtSplineDiameterMajorMinimumEXT.IsReadOnly = True
										txtSplineDiameterMinorMinimumEXT.IsReadOnly = True
										txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = True
										txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = True
										txtFilletRadiusEXT.IsReadOnly = True
								End Select
							Case SplineInherit.InternationalStandard.DIN_5480, _
									SplineInherit.InternationalStandard.DIN_5482
								' For DIN_5480 and DIN_5482, the tolerance position stored in
								' Deviation takes the place of a tolerance class. Its No_Class
								' value again unlocks the same nine external boxes.
								Select Case objSplineEXT.Deviation
									Case SplineExternal.enmTolerance_Position.No_Class
										txtSplineDiameterMajorMaximumEXT.IsReadOnly = False
										txtSplineDiameterMinorMaximumEXT.IsReadOnly = False
										txtSplineDiameterMajorMinimumEXT.IsReadOnly = False
										txtSplineDiameterMinorMinimumEXT.IsReadOnly = False
										txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = False
										txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = False
										txtFilletRadiusEXT.IsReadOnly = False
									Case Else
										txtSplineDiameterMajorMaximumEXT.IsReadOnly = True
										txtSplineDiameterMinorMaximumEXT.IsReadOnly = True
										txtSplineDiameterMajorMinimumEXT.IsReadOnly = True
										txtSplineDiameterMinorMinimumEXT.IsReadOnly = True
										txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = True
										txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = True
										txtFilletRadiusEXT.IsReadOnly = True
								End Select
						End Select
						' The internal spline follows the same rules as the external one, using
						' its own properties and the INT boxes. For example, an external spline
						' with No_Class next to an internal JIS spline with a real class leaves
						' the external boxes editable and the internal ones locked.
						Select Case objSplineINT.Standard
							Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, _
								   SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
								' No_Class unlocks the nine internal boxes and any ANSI tolerance
								' class locks them.
								Select Case objSplineINT.Tolerance_Class
									Case SplineInternal.enumTolerance_Class.No_Class
										txtSplineDiameterMajorMaximumINT.IsReadOnly = False
										txtSplineDiameterMinorMaximumINT.IsReadOnly = False
										txtSplineDiameterMajorMinimumINT.IsReadOnly = False
										txtSplineDiameterMinorMinimumINT.IsReadOnly = False
										txtSplineSpaceWidthActualMaximumINT.IsReadOnly = False
										txtSplineSpaceWidthActualMinimumINT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = False
										txtFilletRadiusINT.IsReadOnly = False
									Case Else
										txtSplineDiameterMajorMaximumINT.IsReadOnly = True
										txtSplineDiameterMinorMaximumINT.IsReadOnly = True
										txtSplineDiameterMajorMinimumINT.IsReadOnly = True
										txtSplineDiameterMinorMinimumINT.IsReadOnly = True
										txtSplineSpaceWidthActualMaximumINT.IsReadOnly = True
										txtSplineSpaceWidthActualMinimumINT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = True
										txtFilletRadiusINT.IsReadOnly = True
								End Select
							Case SplineInherit.InternationalStandard.JIS_B_1603
								' The JIS internal branch reads Tolerance_Class_JIS from
								' objSplineINT and gives the same nine-box result.
								Select Case objSplineINT.Tolerance_Class_JIS
									Case SplineInternal.enumTolerance_ClassJIS.No_Class
										txtSplineDiameterMajorMaximumINT.IsReadOnly = False
										txtSplineDiameterMinorMaximumINT.IsReadOnly = False
										txtSplineDiameterMajorMinimumINT.IsReadOnly = False
										txtSplineDiameterMinorMinimumINT.IsReadOnly = False
										txtSplineSpaceWidthActualMaximumINT.IsReadOnly = False
										txtSplineSpaceWidthActualMinimumINT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = False
										txtFilletRadiusINT.IsReadOnly = False
									Case Else
										txtSplineDiameterMajorMaximumINT.IsReadOnly = True
										txtSplineDiameterMinorMaximumINT.IsReadOnly = True
										txtSplineDiameterMajorMinimumINT.IsReadOnly = True
										txtSplineDiameterMinorMinimumINT.IsReadOnly = True
										txtSplineSpaceWidthActualMaximumINT.IsReadOnly = True
										txtSplineSpaceWidthActualMinimumINT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = True
										txtFilletRadiusINT.IsReadOnly = True
								End Select
							Case SplineInherit.InternationalStandard.DIN_5480, _
									SplineInherit.InternationalStandard.DIN_5482
								' The DIN internal branch uses the internal spline's Deviation
								' property with the same No_Class rule as the external side.
								Select Case objSplineINT.Deviation
									Case SplineInternal.enmTolerance_Position.No_Class
										txtSplineDiameterMajorMaximumINT.IsReadOnly = False
										txtSplineDiameterMinorMaximumINT.IsReadOnly = False
										txtSplineDiameterMajorMinimumINT.IsReadOnly = False
										txtSplineDiameterMinorMinimumINT.IsReadOnly = False
										txtSplineSpaceWidthActualMaximumINT.IsReadOnly = False
										txtSplineSpaceWidthActualMinimumINT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = False
										txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = False
										txtFilletRadiusINT.IsReadOnly = False
									Case Else
										txtSplineDiameterMajorMaximumINT.IsReadOnly = True
										txtSplineDiameterMinorMaximumINT.IsReadOnly = True
										txtSplineDiameterMajorMinimumINT.IsReadOnly = True
										txtSplineDiameterMinorMinimumINT.IsReadOnly = True
										txtSplineSpaceWidthActualMaximumINT.IsReadOnly = True
										txtSplineSpaceWidthActualMinimumINT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = True
										txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = True
										txtFilletRadiusINT.IsReadOnly = True
								End Select
						End Select
					Case 7 'Cycloidal
						' The cycloidal branch changes a label caption, not any read-only flags.
						' With pins, the caption comes from the language table in
						' objOptions.Language.
						If objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Cycloidal_Pins Then
							lblPitchDiameterofPins.Text = objOptions.Language.Pitch_Diameter_of_Pins
						Else
							' Every set type other than Cycloidal_Pins gets this fixed English
							' caption; it is not taken from the language table.
							lblPitchDiameterofPins.Text = "Pitch Diameter of Driver:"
						End If
				End Select
				' Runs after the tab Select whatever the index is, and inside the With, so it sets
				' Form1's title.
				.Text = sVersion
			End With


		Catch ex As Exception

		End Try

    ' This sits outside the Try, so the redraw runs even after a swallowed exception. frmGearTrax
    ' was already checked for Nothing at the top of the method, so it is present here.
    frmGearTrax.picScreen.Refresh()

	End Sub



End Module
