' Shows one gear set's data in two columns of form controls, a current column and a revised
' column, drawn from model objects held elsewhere in the form: the spur/helical gear
' mySpurRevising, the bevel pair myBevelEdit01 and myBevelEdit02, and the splines mySplineEXT and
' mySplineINT. LoadTextBoxesCurrent fills the current column and then calls
' UpdateTextBoxesRevised, so both columns start from the same model values. UpdateTextBoxesRevised
' can be called alone to refresh only the revised column after the models change. It also sets
' which revised boxes are editable, and it can reset the spur crowning type on the model itself.
' BlankTextBoxes clears the spur fields and disables btnUpdateAll. strCustomInfo reads one named
' custom property of a configuration from a late-bound CAD part object, going through the shared
' CadRoutines fields.
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears only the spur gear boxes in both columns; bevel, spline and detailed spur dimension
    ''' boxes keep their text. btnUpdateAll is disabled first, so the update command stays off until
    ''' other code enables it again.
    ''' </summary>
    Private Sub BlankTextBoxes()
        btnUpdateAll.Enabled = False

        txtSpurActivePart.Text = ""
        txtSpurStandard.Text = ""
        txtSpurDPn.Text = ""
        txtSpurModuleNormal.Text = ""
        txtSpurHandofHelix.Text = ""
        txtSpurHelicalAngle.Text = ""
        txtSpurNumberofTeeth.Text = ""
        txtSpurAddModCoef.Text = ""
        txtSpurAddMod.Text = ""
        txtSpurBacklash.Text = ""
        txtSpurFaceWidth.Text = ""
        txtSpurCrowningDrop.Text = ""
        txtSpurCrowningType.Text = ""
        ' Revised-column controls are combo boxes and an up-down control, and their Text is
        ' blanked the same way as the plain text boxes.
        cboSpurStandardRevised.Text = ""
        txtSpurDPnRevised.Text = ""
        txtSpurModuleNormalRevised.Text = ""
        cboSpurHandofHelixRevised.Text = ""
        txtSpurHelicalAngleRevised.Text = ""
        nudSpurNumberofTeethRevised.Text = ""
        txtSpurAddModCoefRevised.Text = ""
        txtSpurAddModRevised.Text = ""
        txtSpurBacklashRevised.Text = ""
        txtSpurFaceWidthRevised.Text = ""
        txtSpurCrowningDropRevised.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the current, display-only column from the models as they stand now, then hands over to
    ''' UpdateTextBoxesRevised. Because of that call, the revised column and the editable state of
    ''' its boxes are always refreshed whenever this runs.
    ''' </summary>
    Private Sub LoadTextBoxesCurrent()
        Dim blnSpur As Boolean = True
        With mySpurRevising
            ' Enum-typed properties are shown through ToString, so each box shows the enum member
            ' name rather than its number.
            txtSpurStandard.Text = .Gear_Standard.ToString
            txtSpurDPn.Text = .Pitch_Diametral_Normal.ToString
            txtSpurModuleNormal.Text = .Normal_Module.ToString
            txtSpurHandofHelix.Text = .Helix_Direction.ToString
            txtSpurHelicalAngle.Text = .Helix_Angle.ToString
            ' Numeric properties assigned without ToString are converted to String implicitly by
            ' Visual Basic, using the current culture's number format.
            txtSpurNumberofTeeth.Text = .Number_of_teeth
            txtSpurAddModCoef.Text = .Addendum_Modification_Coefficient
            txtSpurAddMod.Text = .Addendum_Modification
            txtSpurBacklash.Text = .Backlash
            txtSpurFaceWidth.Text = .Face_Width
            txtSpurCrowningDrop.Text = .Crowning_Drop
            ' This captures the crowning type before UpdateTextBoxesRevised can reset it on the
            ' model, so the current column keeps the original value even when the revised column
            ' ends up showing None.
            txtSpurCrowningType.Text = .Crowning_Type.ToString

            ' UpdateTextBoxesRevised writes this same current-column box again, so the blank OD
            ' shown here follows the model after every revised refresh, unlike the other current
            ' boxes.
            txtSpurBlankOD.Text = .Blank_OD_of_Internal_Gear

            txtToppingAdjustment.Text = .Topping_Adjustment
            txtTopLand.Text = .Tooth_Thickness_at_Major_Diameter
            txtToothTipRadius.Text = .Tooth_Tip_Radius
            txtHobProtuberance.Text = .Hob_Protuberance
            txtPitchDiameter.Text = .Diameter_Pitch
            txtMajorDiameter.Text = .Diameter_Major
            txtMinorDiameter.Text = .Diameter_Minor
            txtAddendum.Text = .Addendum
            txtDedendum.Text = .Dedendum
            txtFilletRadius.Text = .Fillet_Radius
            txtToothThicknessTransverse.Text = .Tooth_Thickness
            txtToothThicknessNormal.Text = .Tooth_Thickness_Normal
            txtToothThicknessMinimum.Text = .Tooth_Thickness_Minimum
            txtSpaceWidthTransverse.Text = .Space_Width
            txtSpaceWidthNormal.Text = .Space_Width_Normal
            txtSpaceWidthMaximum.Text = .Space_Width_Maximum
            txtCoefficientAddendum.Text = .Coefficient_Addendum
            txtCoefficientClearance.Text = .Coefficient_Clearance
            txtCoefficientFillet.Text = .Coefficient_Fillet


            ' The current tolerance code box shows AGMA_Class, while the revised tolerance code
            ' combo is filled from Code_Tooth_Thickness, so the two columns take their values from
            ' different properties.
            txtANSIToleranceCode.Text = .AGMA_Class.ToString
            txtDINAllowanceSeries.Text = .intDINAllowanceSeries.ToString
            txtDINToleranceSeries.Text = .strDINToleranceSeries
            txtISOPitches.Text = .Number_of_Successive_Pitches
            txtISOAccuracyGrade.Text = .Accuracy_Grade_ISO.ToString
        End With

        ' blnBevelPinionActive picks which of the two bevel objects is shown as "me". The other
        ' object supplies only the mate's tooth count. For example, when it is True, myBevelEdit01
        ' fills every bevel box and myBevelEdit02 contributes only txtBevelTeethMate.
        If blnBevelPinionActive = True Then
            With myBevelEdit01
                txtBevelAGMAClass.Text = .AGMA_Class
                txtBevelBacklash.Text = .Backlash
                txtBevelCrowntoBack.Text = .Crown_To_Back
                txtBevelDiametralPitch.Text = .Diametral_Pitch
                txtBevelFaceWidth.Text = .Face_Width
                txtBevelHandofSpiral.Text = .Spiral_Direction.ToString
                txtBevelKFactor.Text = .K_Factor
                txtBevelManufacturingMethod.Text = .Manufacturing_Method.ToString
                txtBevelModule.Text = .Modular
                txtBevelPressureAngle.Text = .Pressure_Angle
                txtBevelSpiralAngle.Text = .Spiral_Angle
                txtBevelSumOfPitchAngles.Text = .Angles_Sum_of_Pitch
                txtBevelPitchAngle.Text = .Angle_Pitch
                ' The mate tooth count comes from the other bevel object, not from the one in the
                ' With block.
                txtBevelTeethMate.Text = myBevelEdit02.intNumberOfTeeth.ToString
                txtBevelTeethMe.Text = .intNumberOfTeeth.ToString
                txtBevelToothThickness.Text = .Tooth_Thickness
                txtBevelType.Text = .Bevel_Type.ToString
            End With
        Else
            With myBevelEdit02
                txtBevelAGMAClass.Text = .AGMA_Class
                txtBevelBacklash.Text = .Backlash
                txtBevelCrowntoBack.Text = .Crown_To_Back
                txtBevelDiametralPitch.Text = .Diametral_Pitch
                txtBevelFaceWidth.Text = .Face_Width
                txtBevelHandofSpiral.Text = .Spiral_Direction.ToString
                txtBevelKFactor.Text = .K_Factor
                txtBevelManufacturingMethod.Text = .Manufacturing_Method.ToString
                txtBevelModule.Text = .Modular
                txtBevelPressureAngle.Text = .Pressure_Angle
                txtBevelSpiralAngle.Text = .Spiral_Angle
                txtBevelSumOfPitchAngles.Text = .Angles_Sum_of_Pitch
                txtBevelPitchAngle.Text = .Angle_Pitch
                ' This mirrors the pinion branch: myBevelEdit01 is now the mate.
                txtBevelTeethMate.Text = myBevelEdit01.intNumberOfTeeth.ToString
                txtBevelTeethMe.Text = .intNumberOfTeeth.ToString
                txtBevelToothThickness.Text = .Tooth_Thickness
                txtBevelType.Text = .Bevel_Type.ToString
            End With
        End If

        With mySplineEXT
            txtSplineEXTStandard.Text = .Standard.ToString
            txtSplineEXTRootAndFit.Text = .Root_and_Fit.ToString
            txtSplineEXTManufacturingMethodDIN.Text = .Manufacturing_Method_DIN.ToString
            txtSplineEXTDiametralPitch.Text = .Pitch_Diametral.ToString
            txtSplineEXTModule.Text = .Modular.ToString
            txtSplineEXTNumberofTeeth.Text = .intNumberOfTeeth.ToString
            txtSplineEXTPressureAngle.Text = .Pressure_Angle.ToString
            txtSplineEXTLength.Text = .Face_Width.ToString
            txtSplineEXTToothThickness.Text = .Tooth_Thickness_Basic.ToString
            ' Tolerance class and fit boxes depend on the spline standard. The ANSI, DIN and JIS
            ' standards each read their own pair of properties, and SAE shows the literal "n/a".
            ' Any standard not listed leaves both combos holding whatever text they had before.
            Select Case .Standard
                ' For both ANSI standards, the external fit comes from intClassFitANSI, while the
                ' internal spline uses Spline_Fit_Class.
                Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 : cboSplineEXTTolClassOrGrade.Text = .Tolerance_Class.ToString : cboSplineEXTTolFitOrDeviation.Text = .intClassFitANSI.ToString
                Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482 : cboSplineEXTTolClassOrGrade.Text = .intDINToleranceGrade.ToString : cboSplineEXTTolFitOrDeviation.Text = .Deviation.ToString
                Case SplineInherit.InternationalStandard.JIS_B_1603 : cboSplineEXTTolClassOrGrade.Text = .Tolerance_Class_JIS.ToString : cboSplineEXTTolFitOrDeviation.Text = .intClassFitJIS.ToString
                Case SplineInherit.InternationalStandard.SAE : cboSplineEXTTolClassOrGrade.Text = "n/a" : cboSplineEXTTolFitOrDeviation.Text = "n/a"
            End Select
            txtSplineEXTDiameterMajorMaximum.Text = .Diameter_Major_Maximum.ToString
            txtSplineEXTDiameterMajorMinimum.Text = .Diameter_Major_Minimum.ToString
            txtSplineEXTDiameterMinorMaximum.Text = .Diameter_Minor_Maximum.ToString
            txtSplineEXTDiameterMinorMinimum.Text = .Diameter_Minor_Minimum.ToString
            txtSplineEXTToothThicknessActualMaximum.Text = .Tooth_Thickness_Actual_Maximum.ToString
            txtSplineEXTToothThicknessActualMinimum.Text = .Tooth_Thickness_Actual_Minimum.ToString
            txtSplineEXTToothThicknessEffectiveMaximum.Text = .Tooth_Thickness_Effective_Maximum.ToString
            txtSplineEXTToothThicknessEffectiveMinimum.Text = .Tooth_Thickness_Effective_Minimum.ToString
        End With

        ' The internal spline mirrors the external block, with two differences: it has a blank
        ' diameter, and its tolerance boxes are plain text boxes rather than combos.
        With mySplineINT
            txtSplineINTStandard.Text = .Standard.ToString
            txtSplineINTRootAndFit.Text = .Root_and_Fit.ToString
            txtSplineINTManufacturingMethodDIN.Text = .Manufacturing_Method_DIN.ToString
            txtSplineINTDiametralPitch.Text = .Pitch_Diametral.ToString
            txtSplineINTModule.Text = .Modular.ToString
            txtSplineINTNumberofTeeth.Text = .intNumberOfTeeth.ToString
            txtSplineINTPressureAngle.Text = .Pressure_Angle.ToString
            txtSplineINTLength.Text = .Face_Width.ToString
            ' On the internal spline, the tooth thickness box shows the basic space width, since
            ' the internal member's counterpart is its space.
            txtSplineINTToothThickness.Text = .Space_Width_Basic.ToString
            txtSplineINTBlankDiameter.Text = .Blank_Diameter.ToString
            Select Case .Standard
                Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 : txtSplineINTTolClassOrGrade.Text = .Tolerance_Class.ToString : txtSplineINTTolFitOrDeviation.Text = .Spline_Fit_Class.ToString
                Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482 : txtSplineINTTolClassOrGrade.Text = .intDINToleranceGrade.ToString : txtSplineINTTolFitOrDeviation.Text = .Deviation.ToString
                Case SplineInherit.InternationalStandard.JIS_B_1603 : txtSplineINTTolClassOrGrade.Text = .Tolerance_Class_JIS.ToString : txtSplineINTTolFitOrDeviation.Text = .Spline_Fit_Class_JIS.ToString
                Case SplineInherit.InternationalStandard.SAE : txtSplineINTTolClassOrGrade.Text = "n/a" : txtSplineINTTolFitOrDeviation.Text = "n/a"
            End Select
            txtSplineINTDiameterMajorMaximum.Text = .Diameter_Major_Maximum.ToString
            txtSplineINTDiameterMajorMinimum.Text = .Diameter_Major_Minimum.ToString
            txtSplineINTDiameterMinorMaximum.Text = .Diameter_Minor_Maximum.ToString
            txtSplineINTDiameterMinorMinimum.Text = .Diameter_Minor_Minimum.ToString
            txtSplineINTSpaceWidthActualMaximum.Text = .Space_Width_Actual_Maximum.ToString
            txtSplineINTSpaceWidthActualMinimum.Text = .Space_Width_Actual_Minimum.ToString
            txtSplineINTSpaceWidthEffectiveMaximum.Text = .Space_Width_Effective_Maximum.ToString
            txtSplineINTSpaceWidthEffectiveMinimum.Text = .Space_Width_Effective_Minimum.ToString
        End With

        ' This must stay last, so that the revised column and its read-only flags are set from the
        ' same model state that was just shown as current.
        UpdateTextBoxesRevised()

    End Sub
    ''' <summary>
    ''' Copies the models into the revised-column controls and sets which of them the user may edit.
    ''' It can also change mySpurRevising: a crowning type is cleared when the held crowning is
    ''' None. Callers that read the model after this call see that change.
    ''' </summary>
    Private Sub UpdateTextBoxesRevised()
        With mySpurRevising
            cboSpurStandardRevised.Text = .Gear_Standard.ToString
            txtSpurDPnRevised.Text = .Pitch_Diametral_Normal.ToString
            txtSpurModuleNormalRevised.Text = .Normal_Module.ToString
            cboSpurHandofHelixRevised.Text = .Helix_Direction.ToString
            txtSpurHelicalAngleRevised.Text = .Helix_Angle.ToString
            ' nudSpurNumberofTeethRevised is set through Text here, whereas the bevel and spline
            ' up-down controls are set through Value.
            nudSpurNumberofTeethRevised.Text = .Number_of_teeth
            txtSpurAddModCoefRevised.Text = .Addendum_Modification_Coefficient
            txtSpurAddModRevised.Text = .Addendum_Modification
            txtSpurBacklashRevised.Text = .Backlash
            ' Face width is editable only while chkSpurUpdateBase is checked. Otherwise the box
            ' shows the words "not updatable" and is made read-only, so its text is no longer a
            ' number.
            If chkSpurUpdateBase.Checked = True Then
                txtSpurFaceWidthRevised.Text = .Face_Width
                txtSpurFaceWidthRevised.ReadOnly = False
            Else
                txtSpurFaceWidthRevised.Text = "not updatable"
                txtSpurFaceWidthRevised.ReadOnly = True
            End If
            ' The blank OD box is governed by whether the checkbox is enabled, not by whether it
            ' is checked. With the checkbox enabled but unchecked, blank OD stays editable while
            ' face width is locked.
            If chkSpurUpdateBase.Enabled = True Then
                txtSpurBlankODRevised.ReadOnly = False
                txtSpurBlankODRevised.Text = .Blank_OD_of_Internal_Gear
            Else
                txtSpurBlankODRevised.ReadOnly = True
                txtSpurBlankODRevised.Text = "not updatable"
            End If

            ' enmCrowningHold is compared against the model's crowning type. If the held value is
            ' None and the model's is not, the user is told and the model's Crowning_Type is set
            ' to None. For example, when the held value is None and the model has any other
            ' crowning, the revised combo ends up showing None, while the current column still
            ' shows the earlier type.
            If enmCrowningHold = Spur.Crowning.None And .Crowning_Type <> Spur.Crowning.None Then
                MessageBox.Show("GearTrax can not update to a crowning tooth profile.", "GearTrax", MessageBoxButtons.OK)
                .Crowning_Type = Spur.Crowning.None
            End If
            ' The drop is shown after the reset above, but only the type was reset, so the drop
            ' keeps its earlier value.
            txtSpurCrowningDropRevised.Text = .Crowning_Drop
            cboSpurCrowningTypeRevised.Text = .Crowning_Type.ToString

            ' This writes to the current-column blank OD box, not the revised one, so that box
            ' tracks the model on every refresh.
            txtSpurBlankOD.Text = .Blank_OD_of_Internal_Gear

            txtToppingAdjustmentRevised.Text = .Topping_Adjustment
            txtTopLandRevised.Text = .Tooth_Thickness_at_Major_Diameter
            txtToothTipRadiusRevised.Text = .Tooth_Tip_Radius
            txtHobProtuberanceRevised.Text = .Hob_Protuberance
            txtPitchDiameterRevised.Text = .Diameter_Pitch
            txtMajorDiameterRevised.Text = .Diameter_Major
            txtMinorDiameterRevised.Text = .Diameter_Minor
            txtAddendumRevised.Text = .Addendum
            txtDedendumRevised.Text = .Dedendum
            txtFilletRadiusRevised.Text = .Fillet_Radius
            txtToothThicknessTransverseRevised.Text = .Tooth_Thickness
            txtToothThicknessNormalRevised.Text = .Tooth_Thickness_Normal
            txtToothThicknessMinimumRevised.Text = .Tooth_Thickness_Minimum
            txtSpaceWidthTransverseRevised.Text = .Space_Width
            txtSpaceWidthNormalRevised.Text = .Space_Width_Normal
            txtSpaceWidthMaximumRevised.Text = .Space_Width_Maximum
            txtCoefficientAddendumRevised.Text = .Coefficient_Addendum
            txtCoefficientClearanceRevised.Text = .Coefficient_Clearance
            txtCoefficientFilletRevised.Text = .Coefficient_Fillet

            ' blnTF is the ReadOnly flag. The pitch, major and minor diameters, addendum,
            ' dedendum, fillet radius, tooth thickness and space width boxes become editable only
            ' when the spur standard is Free_Form; every other standard locks them.
            Dim blnTF As Boolean
            If .Gear_Standard = Spur.Standards.Free_Form Then
                blnTF = False
            Else
                blnTF = True
            End If
            txtPitchDiameterRevised.ReadOnly = blnTF
            txtMajorDiameterRevised.ReadOnly = blnTF
            txtMinorDiameterRevised.ReadOnly = blnTF
            txtAddendumRevised.ReadOnly = blnTF
            txtDedendumRevised.ReadOnly = blnTF
            txtFilletRadiusRevised.ReadOnly = blnTF
            txtToothThicknessTransverseRevised.ReadOnly = blnTF
            txtToothThicknessNormalRevised.ReadOnly = blnTF
            txtToothThicknessMinimumRevised.ReadOnly = blnTF
            txtSpaceWidthTransverseRevised.ReadOnly = blnTF
            txtSpaceWidthNormalRevised.ReadOnly = blnTF
            txtSpaceWidthMaximumRevised.ReadOnly = blnTF

            ' blnTF is reused here: the three coefficient boxes are editable only under
            ' Custom_Coefficients. Because the two checks test different standards, the dimension
            ' group and the coefficient group are never editable at the same time.
            If .Gear_Standard = Spur.Standards.Custom_Coefficients Then
                blnTF = False
            Else
                blnTF = True
            End If
            txtCoefficientAddendumRevised.ReadOnly = blnTF
            txtCoefficientClearanceRevised.ReadOnly = blnTF
            txtCoefficientFilletRevised.ReadOnly = blnTF

            ' The DIN tolerance series is a string property and is assigned as is. The other
            ' tolerance values go through ToString.
            cboSpurAGMAToleranceCodeRevised.Text = .Code_Tooth_Thickness.ToString
            cboSpurDINSeriesAllowanceRevised.Text = .intDINAllowanceSeries.ToString
            cboSpurDINSeriesToleranceRevised.Text = .strDINToleranceSeries
            txtSpurISOPitchesRevised.Text = .Number_of_Successive_Pitches
            cboISOAccuracyGradeRevised.Text = .Accuracy_Grade_ISO.ToString
        End With

        ' The same pinion/gear choice as in LoadTextBoxesCurrent decides which bevel object feeds
        ' the revised column, and the other object supplies only the mate count.
        If blnBevelPinionActive = True Then
            With myBevelEdit01
                cboBevelAGMAClassRevised.Text = .AGMA_Class.ToString
                txtBevelBacklashRevised.Text = .Backlash
                txtBevelCrowntoBackRevised.Text = .Crown_To_Back
                txtBevelDiametralPitchRevised.Text = .Diametral_Pitch
                txtBevelFaceWidthRevised.Text = .Face_Width
                cboBevelHandofSpiralRevised.Text = .Spiral_Direction.ToString
                txtBevelKFactorRevised.Text = .K_Factor
                cboBevelManufacturingMethodRevised.Text = .Manufacturing_Method.ToString
                txtBevelModuleRevised.Text = .Modular
                txtBevelPressureAngleRevised.Text = .Pressure_Angle
                txtBevelSpiralAngleRevised.Text = .Spiral_Angle
                txtBevelSumOfPitchAnglesRevised.Text = .Angles_Sum_of_Pitch
                txtBevelPitchAngleRevised.Text = .Angle_Pitch
                ' A NumericUpDown throws an ArgumentOutOfRangeException when Value is set outside
                ' its Minimum to Maximum range, so the tooth counts must fit the control's limits.
                ' Here the string is converted implicitly back to a number for Value.
                nudBevelTeethMateRevised.Value = myBevelEdit02.intNumberOfTeeth.ToString
                nudBevelTeethMeRevised.Text = .intNumberOfTeeth.ToString
                txtBevelToothThicknessRevised.Text = .Tooth_Thickness
                cboBevelTypeRevised.Text = .Bevel_Type.ToString
            End With
        Else
            With myBevelEdit02
                cboBevelAGMAClassRevised.Text = .AGMA_Class.ToString
                txtBevelBacklashRevised.Text = .Backlash
                txtBevelCrowntoBackRevised.Text = .Crown_To_Back
                txtBevelDiametralPitchRevised.Text = .Diametral_Pitch
                txtBevelFaceWidthRevised.Text = .Face_Width
                cboBevelHandofSpiralRevised.Text = .Spiral_Direction.ToString
                txtBevelKFactorRevised.Text = .K_Factor
                cboBevelManufacturingMethodRevised.Text = .Manufacturing_Method.ToString
                txtBevelModuleRevised.Text = .Modular
                txtBevelPressureAngleRevised.Text = .Pressure_Angle
                txtBevelSpiralAngleRevised.Text = .Spiral_Angle
                txtBevelSumOfPitchAnglesRevised.Text = .Angles_Sum_of_Pitch
                txtBevelPitchAngleRevised.Text = .Angle_Pitch
                nudBevelTeethMateRevised.Value = myBevelEdit01.intNumberOfTeeth.ToString
                nudBevelTeethMeRevised.Text = .intNumberOfTeeth.ToString
                txtBevelToothThicknessRevised.Text = .Tooth_Thickness
                cboBevelTypeRevised.Text = .Bevel_Type.ToString
            End With
        End If

        ' Unlike LoadTextBoxesCurrent, this block does not set the revised tolerance class or fit
        ' controls, so those keep whatever selection they already hold.
        With mySplineEXT
            cboSplineEXTStandardRevised.Text = .Standard.ToString
            cboSplineEXTRootAndFitRevised.Text = .Root_and_Fit.ToString
            cboSplineEXTManufacturingMethodDINRevised.Text = .Manufacturing_Method_DIN.ToString
            txtSplineEXTDiametralPitchRevised.Text = .Pitch_Diametral.ToString
            txtSplineEXTModuleRevised.Text = .Modular.ToString
            ' The tooth count goes straight into Value, so the same NumericUpDown range rule
            ' applies to spline tooth counts.
            nudSplineEXTNumberofTeethRevised.Value = .intNumberOfTeeth
            txtSplineEXTPressureAngleRevised.Text = .Pressure_Angle.ToString
            txtSplineEXTLengthRevised.Text = .Face_Width.ToString
            txtSplineEXTToothThicknessRevised.Text = .Tooth_Thickness_Basic.ToString
            txtSplineEXTDiameterMajorMaximumRevised.Text = .Diameter_Major_Maximum.ToString
            txtSplineEXTDiameterMajorMinimumRevised.Text = .Diameter_Major_Minimum.ToString
            txtSplineEXTDiameterMinorMaximumRevised.Text = .Diameter_Minor_Maximum.ToString
            txtSplineEXTDiameterMinorMinimumRevised.Text = .Diameter_Minor_Minimum.ToString
            txtSplineEXTToothThicknessActualMaximumRevised.Text = .Tooth_Thickness_Actual_Maximum.ToString
            txtSplineEXTToothThicknessActualMinimumRevised.Text = .Tooth_Thickness_Actual_Minimum.ToString
            txtSplineEXTToothThicknessEffectiveMaximumRevised.Text = .Tooth_Thickness_Effective_Maximum.ToString
            txtSplineEXTToothThicknessEffectiveMinimumRevised.Text = .Tooth_Thickness_Effective_Minimum.ToString
        End With

        ' The internal spline again shows its basic space width in the tooth thickness box and
        ' adds the blank diameter, which has no external counterpart.
        With mySplineINT
            cboSplineINTStandardRevised.Text = .Standard.ToString
            cboSplineINTRootAndFitRevised.Text = .Root_and_Fit.ToString
            cboSplineINTManufacturingMethodDINRevised.Text = .Manufacturing_Method_DIN.ToString
            txtSplineINTDiametralPitchRevised.Text = .Pitch_Diametral.ToString
            txtSplineINTModuleRevised.Text = .Modular.ToString
            nudSplineINTNumberofTeethRevised.Value = .intNumberOfTeeth
            txtSplineINTPressureAngleRevised.Text = .Pressure_Angle.ToString
            txtSplineINTLengthRevised.Text = .Face_Width.ToString
            txtSplineINTToothThicknessRevised.Text = .Space_Width_Basic.ToString
            txtSplineINTBlankDiameterRevised.Text = .Blank_Diameter.ToString

            txtSplineINTDiameterMajorMaximumRevised.Text = .Diameter_Major_Maximum.ToString
            txtSplineINTDiameterMajorMinimumRevised.Text = .Diameter_Major_Minimum.ToString
            txtSplineINTDiameterMinorMaximumRevised.Text = .Diameter_Minor_Maximum.ToString
            txtSplineINTDiameterMinorMinimumRevised.Text = .Diameter_Minor_Minimum.ToString
            txtSplineINTSpaceWidthActualMaximumRevised.Text = .Space_Width_Actual_Maximum.ToString
            txtSplineINTSpaceWidthActualMinimumRevised.Text = .Space_Width_Actual_Minimum.ToString
            txtSplineINTSpaceWidthEffectiveMaximumRevised.Text = .Space_Width_Effective_Maximum.ToString
            txtSplineINTSpaceWidthEffectiveMinimumRevised.Text = .Space_Width_Effective_Minimum.ToString
        End With
    End Sub
    ''' <summary>
    ''' Returns the text of custom property InfoName for configuration strConfigName of the
    ''' late-bound part object. The result is "0" whenever the value cannot be read.
    ''' </summary>
    Public Function strCustomInfo(ByVal objCadEditPart As Object, ByVal strConfigName As String, ByVal blnFromFile As Boolean, ByVal InfoName As String) As String
        ' Both variables start at "0". strValue is what gets returned if nothing overwrites it,
        ' and strCalloutExisted only receives the second output of Get2 and is never read
        ' afterward.
        Dim strValue As String = "0", strCalloutExisted As String = "0"
        ' When blnFromFile is True, no read happens and the function returns "0".
        If blnFromFile = True Then

        Else
            ' The configuration and property manager are stored in shared CadRoutines fields
            ' rather than locals, so after this call other code reading those fields sees this
            ' part's configuration.
            Try
                ' objCadEditPart is typed Object, so these calls are resolved at run time. A
                ' missing configuration or member surfaces as an exception, which the empty Catch
                ' absorbs, and the function then returns "0".
                CadRoutines.swConfig = objCadEditPart.GetConfigurationByName(strConfigName)
                CadRoutines.objCustPropMgr = CadRoutines.swConfig.CustomPropertyManager
                ' Get2 receives strValue and strCalloutExisted as variables to fill. A successful
                ' call replaces the "0" default with the property text.
                CadRoutines.objCustPropMgr.Get2(InfoName, strValue, strCalloutExisted)
            Catch ex As Exception

            End Try
        End If
        ' The caller cannot tell a stored value of "0" apart from a failed read or the file
        ' branch, because all three return the same text.
        Return strValue
    End Function
End Class
