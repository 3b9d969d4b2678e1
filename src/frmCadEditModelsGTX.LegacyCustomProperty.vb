' Copies the design values of a spur/helical gear, an internal spline or an external spline into
' the custom properties of a part. The branch is chosen by the runtime type of objComponentCI, but
' the values themselves are read from the form fields mySpurRevising, mySplineINT or mySplineEXT,
' so the matching field must already be filled before the call. Each branch tries one property
' write inside a Try and returns quietly if it throws. The writes after that have no guard, so a
' later exception reaches the caller with the earlier keys already set. For spur parts,
' RetStrCustomInfo("Type") picks between gear and pinion key names.
Imports SldWorks
Imports SwConst
Imports SwCommands
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both parameters are Object, so each CustomInfo assignment is late-bound and resolved at run
    ''' time. objComponentCI is used only for the TypeOf tests. If it matches none of Spur,
    ''' SplineInternal or SplineExternal, the method writes nothing and returns.
    ''' </summary>
    Sub ProcessCustomPropertyLegacy(ByVal objComponentCI As Object, ByVal objCadEditPart As Object)
        If TypeOf objComponentCI Is Spur Then
            ' ----> THIS IS FOR THE SPUR/HELICAL GEARS <-----
            Try
                'Custom_Tab - General
                objCadEditPart.CustomInfo("BaseFeatureName") = mySpurRevising.Pitch_Diametral_Normal & " Diametral Pitch, " & mySpurRevising.Diameter_Pitch_Normal & " P.D."
            Catch ex As Exception
                ' The first write acts as a probe: if it throws, for example because the source
                ' field or the part cannot take the value, the method leaves without writing any
                ' further keys and without reporting the error.
                Exit Sub
            End Try
            ' From here on, no write is guarded, so a failure part way down leaves the part with
            ' only some of the properties updated.
            objCadEditPart.CustomInfo("ToothSketchName") = "Tooth-Sketch; Backlash: " & mySpurRevising.Backlash
            objCadEditPart.CustomInfo("ToothExtrusionName") = "Tooth-Cut, " & mySpurRevising.Gear_Standard.ToString
            objCadEditPart.CustomInfo("GearBaseSketchName") = "Gear-BaseSketch"
            objCadEditPart.CustomInfo("PitchData") = mySpurRevising.Pitch_Diametral
            ' Unlike the ToothExtrusionName text above, Gear_Standard is assigned here as the raw
            ' value, and late binding converts it.
            objCadEditPart.CustomInfo("ToothProportions") = mySpurRevising.Gear_Standard
            ' The pattern count is followed by the total tooth count, e.g. 24 of 48 gives "Tooth
            ' Pattern, 24/48".
            objCadEditPart.CustomInfo("ToothPattern") = "Tooth Pattern, " & mySpurRevising.intTeethToPattern.ToString & "/" & mySpurRevising.intNumberOfTeeth.ToString
            objCadEditPart.CustomInfo("GearFaceWidth") = mySpurRevising.Face_Width
            'Custom_Tab - Custom_Properties
            objCadEditPart.CustomInfo("InternalOD") = mySpurRevising.Blank_OD_of_Internal_Gear
            ' Any Type value other than "Gear", including an empty one, writes the pinion key
            ' instead. Only one of the two keys is set on each call, so a key written by an
            ' earlier call keeps its old value.
            If RetStrCustomInfo("Type") = "Gear" Then
                objCadEditPart.CustomInfo("Gear Number of Teeth") = mySpurRevising.intNumberOfTeeth
            Else
                objCadEditPart.CustomInfo("Pinion Number of Teeth") = mySpurRevising.intNumberOfTeeth
            End If
            objCadEditPart.CustomInfo("Diametral Pitch") = mySpurRevising.dblDiametralPitch
            objCadEditPart.CustomInfo("Normal Diametral Pitch") = mySpurRevising.dblNormalPitch
            objCadEditPart.CustomInfo("Modular Pitch") = mySpurRevising.dblModule
            objCadEditPart.CustomInfo("Normal Modular Pitch") = mySpurRevising.dblNormalModule
            objCadEditPart.CustomInfo("Pressure Angle") = mySpurRevising.dblPressureAngle
            objCadEditPart.CustomInfo("Normal Pressure Angle") = mySpurRevising.dblNormalPressureAngle
            objCadEditPart.CustomInfo("Minor Diameter") = mySpurRevising.Diameter_Minor
            objCadEditPart.CustomInfo("Fillet Radius") = mySpurRevising.Fillet_Radius
            ' Any Helix_Direction other than Right_Hand, not only an explicit left-hand value, is
            ' recorded as "Left Hand".
            If mySpurRevising.Helix_Direction = HelixDirection.Right_Hand Then
                objCadEditPart.CustomInfo("Hand of Helix") = "Right Hand"
            Else
                objCadEditPart.CustomInfo("Hand of Helix") = "Left Hand"
            End If
            objCadEditPart.CustomInfo("Helical Angle - Ref") = mySpurRevising.dblHelicalAngle
            'Custom_Tab - Data_Profile
            objCadEditPart.CustomInfo("Max Runout") = mySpurRevising.Radial_Runout
            objCadEditPart.CustomInfo("Pitch Variation") = mySpurRevising.Pitch_Variation
            objCadEditPart.CustomInfo("Profile Tolerance") = mySpurRevising.Profile_Tolerance_Total
            objCadEditPart.CustomInfo("Tooth Alignment Tolerance") = mySpurRevising.Tooth_Alignment
            ' This is the only value in the method passed through Format. The pattern is
            ' strDecimals, then a literal "0", then LengthUnits, so the number of decimals and any
            ' unit text come from those two fields of mySpurRevising.
            objCadEditPart.CustomInfo("Total Index Tolerance") = Format(mySpurRevising.dblTotalIndexTolerance, mySpurRevising.strDecimals & "0" & mySpurRevising.LengthUnits)
            objCadEditPart.CustomInfo("Total Composite Tolerance") = mySpurRevising.Total_Composite
            objCadEditPart.CustomInfo("Tooth Thickness Tolerance") = mySpurRevising.Tolerance_Tooth_Thickness
            'Custom_Tab - Data_Reference
            objCadEditPart.CustomInfo("Form Diameter") = mySpurRevising.Diameter_True_Involute_Form
            ' The Type lookup is repeated here with the same rule as the tooth-count keys, so the
            ' topping adjustment lands under the gear key or the pinion key to match them.
            If RetStrCustomInfo("Type") = "Gear" Then
                objCadEditPart.CustomInfo("Topping Adjustment - Gear") = mySpurRevising.Topping_Adjustment
            Else
                objCadEditPart.CustomInfo("Topping Adjustment - Pinion") = mySpurRevising.Topping_Adjustment
            End If
            objCadEditPart.CustomInfo("Addendum") = mySpurRevising.Addendum
            objCadEditPart.CustomInfo("Dedendum") = mySpurRevising.Dedendum
            objCadEditPart.CustomInfo("Whole Depth") = mySpurRevising.Whole_Depth
            objCadEditPart.CustomInfo("Circular Pitch") = mySpurRevising.Circular_Pitch
            objCadEditPart.CustomInfo("Addendum Modification") = mySpurRevising.Addendum_Modification
            objCadEditPart.CustomInfo("Addendum Modification Coefficient") = mySpurRevising.Addendum_Modification_Coefficient
            objCadEditPart.CustomInfo("Major Diameter") = mySpurRevising.Diameter_Major
            objCadEditPart.CustomInfo("Back Lash") = mySpurRevising.Backlash
            objCadEditPart.CustomInfo("Pitch Diameter") = mySpurRevising.Diameter_Pitch
            objCadEditPart.CustomInfo("Base Diameter") = mySpurRevising.Diameter_Base
            objCadEditPart.CustomInfo("Tooth Thickness") = mySpurRevising.Tooth_Thickness
            'Custom_Tab - Measurement_Data
            objCadEditPart.CustomInfo("Measurement Over Pins") = mySpurRevising.Measurement_Over_Under_Pin
            objCadEditPart.CustomInfo("Pin Diameter") = mySpurRevising.Pin_Diameter
            objCadEditPart.CustomInfo("AGMA Quality Class") = mySpurRevising.AGMA_Class

        ElseIf TypeOf objComponentCI Is SplineInternal Then
            ' ----> THIS IS FOR THE INTERNAL SPLINE GEARS <-----
            Try
                'Custom_Tab - General
                objCadEditPart.CustomInfo("Type of Fit") = mySplineINT.Root_and_Fit
            Catch ex As Exception
                ' The internal spline probe is "Type of Fit", not BaseFeatureName as in the spur
                ' branch, so a failure here happens before any naming keys are written.
                Exit Sub
            End Try
            ' Uses the same "<pitch> Diametral Pitch, <diameter> P.D." text layout as the spur
            ' branch, built from the spline's own pitch and pitch diameter.
            objCadEditPart.CustomInfo("BaseFeatureName") = mySplineINT.Pitch_Diametral & " Diametral Pitch, " & mySplineINT.Diameter_Pitch & " P.D."
            objCadEditPart.CustomInfo("ToothSketchName") = "Tooth-Sketch; Space Width: " & mySplineINT.Space_Width_Basic
            ' Here the pitch and pressure angle are joined into text with ToString, while the
            ' separate Pitch and Pressure Angle keys below receive the raw values.
            objCadEditPart.CustomInfo("ToothExtrusionName") = "Tooth-Cut, D.P.=" & mySplineINT.Pitch_Diametral.ToString & ", P.A.= " & mySplineINT.Pressure_Angle.ToString
            objCadEditPart.CustomInfo("SplineBaseSketchName") = "Spline-BaseSketch"
            objCadEditPart.CustomInfo("Pitch") = mySplineINT.Pitch_Diametral
            objCadEditPart.CustomInfo("Diametral Pitch") = mySplineINT.dblDiametralPitch
            objCadEditPart.CustomInfo("Stub Pitch") = mySplineINT.dblStubPitch
            objCadEditPart.CustomInfo("Module") = mySplineINT.dblModule
            objCadEditPart.CustomInfo("Pitch Diameter (Ref)") = mySplineINT.Diameter_Pitch
            objCadEditPart.CustomInfo("Base Diameter (Ref)") = mySplineINT.Diameter_Base
            objCadEditPart.CustomInfo("Circular Pitch") = mySplineINT.Pitch_Circular
            objCadEditPart.CustomInfo("Pressure Angle") = mySplineINT.Pressure_Angle
            'Custom_Tab - Custom_Properties
            objCadEditPart.CustomInfo("Form Clearance") = mySplineINT.Form_Clearance
            objCadEditPart.CustomInfo("Spline OD") = mySplineINT.Blank_Diameter
            objCadEditPart.CustomInfo("Number of Teeth") = mySplineINT.intNumberOfTeeth
            objCadEditPart.CustomInfo("Spline Fillet") = mySplineINT.dblFilletRadius
            objCadEditPart.CustomInfo("Quality Class") = mySplineINT.Spline_Fit_Class
            ' The "(Ref)" key takes the minimum actual measurement between pins and the "(Max)"
            ' key takes the maximum. The external branch reverses this pairing for its over-pins
            ' keys.
            objCadEditPart.CustomInfo("Measurement Between Pins (Ref)") = mySplineINT.Measurement_Between_Pins_Act_Min
            objCadEditPart.CustomInfo("Measurement Between Pins (Max)") = mySplineINT.Measurement_Between_Pins_Act_Max
            objCadEditPart.CustomInfo("Pin Diameter") = mySplineINT.Pin_Diameter
            ' These four keys carry only a "-" prefix and no subject. In this branch they hold
            ' space width limits, while the external branch writes tooth thickness limits under
            ' the same names, so what they mean depends on which branch last ran for the part.
            objCadEditPart.CustomInfo("-Max Actual") = mySplineINT.Space_Width_Actual_Maximum
            objCadEditPart.CustomInfo("-Min Effective") = mySplineINT.Space_Width_Effective_Minimum
            objCadEditPart.CustomInfo("-Min Actual") = mySplineINT.Space_Width_Actual_Minimum
            objCadEditPart.CustomInfo("-Max Effective") = mySplineINT.Space_Width_Effective_Maximum
            ' Only one limit of each diameter is stored: the maximum major diameter and the
            ' minimum minor diameter.
            objCadEditPart.CustomInfo("Major Diameter") = mySplineINT.Diameter_Major_Maximum
            objCadEditPart.CustomInfo("Minor Diameter") = mySplineINT.Diameter_Minor_Minimum
            objCadEditPart.CustomInfo("Form Diameter") = mySplineINT.Diameter_True_Involute_Form
            ' The spline's face width is written under a length key named for the internal case,
            ' separate from the spur's GearFaceWidth and the external spline's key.
            objCadEditPart.CustomInfo("Internal Spline Length") = mySplineINT.Face_Width

        ElseIf TypeOf objComponentCI Is SplineExternal Then
            ' ----> THIS IS FOR THE EXTERNAL SPLINE GEARS <-----
            Try
                'Custom_Tab - General
                objCadEditPart.CustomInfo("Type of Fit") = mySplineEXT.Root_and_Fit
            Catch ex As Exception
                ' Same probe-and-return rule as the internal branch: if "Type of Fit" cannot be
                ' written, nothing else in this branch is set.
                Exit Sub
            End Try
            objCadEditPart.CustomInfo("BaseFeatureName") = mySplineEXT.Pitch_Diametral & " Diametral Pitch, " & mySplineEXT.Diameter_Pitch & " P.D."
            ' The sketch name records the basic tooth thickness, where the internal branch records
            ' the basic space width.
            objCadEditPart.CustomInfo("ToothSketchName") = "Tooth-Sketch; Tooth Width: " & mySplineEXT.Tooth_Thickness_Basic
            objCadEditPart.CustomInfo("ToothExtrusionName") = "Tooth-Cut, D.P.=" & mySplineEXT.Pitch_Diametral.ToString & ", P.A.= " & mySplineEXT.Pressure_Angle.ToString
            objCadEditPart.CustomInfo("SplineBaseSketchName") = "Spline-BaseSketch"
            objCadEditPart.CustomInfo("Pitch") = mySplineEXT.Pitch_Diametral
            objCadEditPart.CustomInfo("Diametral Pitch") = mySplineEXT.dblDiametralPitch
            objCadEditPart.CustomInfo("Stub Pitch") = mySplineEXT.dblStubPitch
            objCadEditPart.CustomInfo("Module") = mySplineEXT.dblModule
            objCadEditPart.CustomInfo("Pitch Diameter (Ref)") = mySplineEXT.Diameter_Pitch
            objCadEditPart.CustomInfo("Base Diameter (Ref)") = mySplineEXT.Diameter_Base
            objCadEditPart.CustomInfo("Circular Pitch") = mySplineEXT.Pitch_Circular
            objCadEditPart.CustomInfo("Pressure Angle") = mySplineEXT.Pressure_Angle
            'Custom_Tab - Custom_Properties
            objCadEditPart.CustomInfo("Form Clearance") = mySplineEXT.Form_Clearance
            objCadEditPart.CustomInfo("Number of Teeth") = mySplineEXT.intNumberOfTeeth
            objCadEditPart.CustomInfo("Spline Fillet") = mySplineEXT.dblFilletRadius
            objCadEditPart.CustomInfo("Quality Class") = mySplineEXT.Spline_Fit_Class
            ' The "(Ref)" key receives the actual maximum over pins and the "(Min)" key the actual
            ' minimum, the reverse of the internal spline's Ref-to-minimum pairing.
            objCadEditPart.CustomInfo("Measurement Over Pins (Ref)") = mySplineEXT.Measurement_Over_Pins_Act_Max
            objCadEditPart.CustomInfo("Measurement Over Pins (Min)") = mySplineEXT.Measurement_Over_Pins_Act_Min
            objCadEditPart.CustomInfo("Pin Diameter") = mySplineEXT.Pin_Diameter
            ' The same "-" keys as in the internal branch, here filled with tooth thickness
            ' limits, and written in a different order.
            objCadEditPart.CustomInfo("-Min Actual") = mySplineEXT.Tooth_Thickness_Actual_Minimum
            objCadEditPart.CustomInfo("-Max Effective") = mySplineEXT.Tooth_Thickness_Effective_Maximum
            objCadEditPart.CustomInfo("-Max Actual") = mySplineEXT.Tooth_Thickness_Actual_Maximum
            objCadEditPart.CustomInfo("-Min Effective") = mySplineEXT.Tooth_Thickness_Effective_Minimum
            objCadEditPart.CustomInfo("Major Diameter") = mySplineEXT.Diameter_Major_Maximum
            ' Both limits of the minor diameter are stored under separate keys, while the internal
            ' branch writes a single "Minor Diameter" key. A part that was earlier processed as
            ' the other spline kind can therefore keep a stale key of the other name.
            objCadEditPart.CustomInfo("Minor Diameter (Min)") = mySplineEXT.Diameter_Minor_Minimum
            objCadEditPart.CustomInfo("Minor Diameter (Max)") = mySplineEXT.Diameter_Minor_Maximum
            objCadEditPart.CustomInfo("Form Diameter") = mySplineEXT.Diameter_True_Involute_Form
            ' Face width goes under an external-specific length key, so it never overwrites
            ' "Internal Spline Length" left by an internal-spline run.
            objCadEditPart.CustomInfo("External Spline Length") = mySplineEXT.Face_Width

        End If
    End Sub

End Class
