Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports SolidEdgeFrameworkSupport
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports SolidEdgeGeometry

''' <summary>
''' The same module name is declared Partial elsewhere in this document, so both declarations form
''' one module. Their members, including the curve, spline and loft routines, share one scope and
''' are called without a qualifier.
''' </summary>
Module CadRoutines
#Region "Custom Properties"

    ''' <summary>
    ''' Writes the component's data to objCadPart as string properties, each name prefixed with
    ''' PreString. Action is handed to every SetCustomInfo call unchanged. The version property is
    ''' written for every component, even one of an unhandled type.
    ''' </summary>
    Sub ProcessCustomProperty(objComponent As Object, objCadPart As Object, PreString As String, strPostString As String, Action As String)
        ' The status text is sent before any property is touched and is not changed again in this
        ' routine, although a spur gear alone passes well over a hundred keys.
        frmGearTrax.DrawStatusText("Writing custom property")

        ' Saved here and restored as the last step of the routine. Keep any early Exit Sub out of
        ' this method, or the option is never put back.
        Dim enumDecimals As Options.enmDecimalPlaces
        ' The enum value is copied into a local, so later changes to objOptions do not alter it.
        ' The final assignment then puts back exactly the setting seen here.
        enumDecimals = Default1.objOptions.Decimal_Places

        ' This flag is cleared before any property is written and is not set back on exit.
        frmGearTrax.blnCreatingModel = False

        'New way of doing this - update geartrax version to most current version every time.
        SetCustomInfo(objCadPart, PreString & "GearTrax Version", "str", My.Application.Info.Version.ToString, 0, Action)
        ' These hold the mating gear or bevel. The "mg" keys are filled from them, so they must be
        ' set before the first mg write in each branch.
        Dim objOtherGear As Spur
        ' Neither mate variable has an initializer, so each starts as Nothing on every call. Only
        ' the spur branch assigns objOtherGear, and only the bevel branch assigns
        ' objOtherBevelGear.
        Dim objOtherBevelGear As Bevel

        ' The types are tested in this order, and only the first match writes. An object that
        ' matches none of them gets only the version property above.
        If TypeOf (objComponent) Is Spur Then
            ' The TypeOf test just above guarantees this cast succeeds, and TypeOf is False for
            ' Nothing, so objMainGear is never Nothing inside this branch.
            Dim objMainGear As Spur = CType(objComponent, Spur)
            ' Only objSpurGear2 maps to objSpurGear1. Every other gear, objSpurGear1 included,
            ' gets objSpurGear2 as its mate. Every key starting with "mg" takes its value from
            ' this mate, not from objMainGear.
            If objMainGear Is DefaultGTX.objSpurGear2 Then
                ' objSpurGear1 is read below without a Nothing check. It must exist whenever
                ' objSpurGear2 is the part being written, or the first mg write throws.
                objOtherGear = DefaultGTX.objSpurGear1
            Else
                ' objOtherGear is never tested for Nothing, so DefaultGTX.objSpurGear2 must be set
                ' whenever any other spur is written. Otherwise the mg Gear Type write just below
                ' throws.
                objOtherGear = DefaultGTX.objSpurGear2
            End If
            ' ProductType is the same literal for spur and helical gears, and the helix angle only
            ' changes which measurement keys follow. ProductType, Units, Name and InternalID are
            ' written by every branch, so these four keys exist for any handled component type.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Spur/Helical", 0, Action)
            ' The enum name text is stored here. The same Gear_Standard value decides further down
            ' whether the coefficient keys or the mate tooth keys are added.
            SetCustomInfo(objCadPart, PreString & "Gear Standard", "str", objMainGear.Gear_Standard.ToString, 0, Action)
            ' The enum name is stored, and the same value later picks between the Over and Between
            ' wording of the measurement keys.
            SetCustomInfo(objCadPart, PreString & "Gear Type", "str", objMainGear.External_Internal_Rack.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgGear Type", "str", objOtherGear.External_Internal_Rack.ToString, 0, Action)
            ' strName and LengthUnits are passed as stored, with no formatting applied here.
            SetCustomInfo(objCadPart, PreString & "Name", "str", objMainGear.strName, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objMainGear.LengthUnits, 0, Action)
            ' The tooth counts for both gears are passed as the raw fields, not through ToString
            ' like the pitch and module values that follow.
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objMainGear.intNumberOfTeeth, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgNumber of Teeth", "str", objOtherGear.intNumberOfTeeth, 0, Action)
            ' Diametral and normal diametral pitch come from objMainGear only. The mate's pitch is
            ' not recorded under any mg key.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objMainGear.Pitch_Diametral.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Normal Diametral Pitch", "str", objMainGear.Pitch_Diametral_Normal.ToString, 0, Action)
            ' Module is formatted with the gear's own strDecimals. The neighbouring values use
            ' their property's ToString instead.
            SetCustomInfo(objCadPart, PreString & "Module", "str", Format(objMainGear.dblModule, objMainGear.strDecimals), 0, Action)
            ' Normal_Module goes through plain ToString, so its decimals follow the property's own
            ' text, not strDecimals as the Module key does.
            SetCustomInfo(objCadPart, PreString & "Normal Module", "str", objMainGear.Normal_Module.ToString, 0, Action)
            ' Transverse and normal pressure angles are separate keys, and both read the main
            ' gear.
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objMainGear.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Normal Pressure Angle", "str", objMainGear.Pressure_Angle_Normal.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objMainGear.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Base Diameter", "str", objMainGear.Diameter_Base.ToString, 0, Action)
            ' "Form Diameter" and "Diameter True Involute Form" both get
            ' Diameter_True_Involute_Form, so either key name can be read.
            SetCustomInfo(objCadPart, PreString & "Form Diameter", "str", objMainGear.Diameter_True_Involute_Form.ToString, 0, Action)
            ' Minor and major diameters come from the gear's own diameter properties, not from the
            ' BlankOD value written a few keys later.
            SetCustomInfo(objCadPart, PreString & "Minor Diameter", "str", objMainGear.Diameter_Minor.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Major Diameter", "str", objMainGear.Diameter_Major.ToString, 0, Action)
            ' Addendum, Dedendum and Whole Depth are written for the main gear here. The mate's
            ' addendum and dedendum appear only under the Free_Form standard further down.
            SetCustomInfo(objCadPart, PreString & "Addendum", "str", objMainGear.Addendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum", "str", objMainGear.Dedendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Whole Depth", "str", objMainGear.Whole_Depth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness", "str", objMainGear.Tooth_Thickness.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Normal", "str", objMainGear.Tooth_Thickness_Normal.ToString, 0, Action)
            ' The mate's fillet radius is written only in the Free_Form branch. The Full Fillet
            ' Radius flag below depends on the manufacturing method instead.
            SetCustomInfo(objCadPart, PreString & "Fillet Radius", "str", objMainGear.Fillet_Radius.ToString, 0, Action)
            ' Face width is one of the values recorded for both gears unconditionally, and its mg
            ' variant follows immediately.
            SetCustomInfo(objCadPart, PreString & "Face Width", "str", objMainGear.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgFace Width", "str", objOtherGear.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter True Involute Form", "str", objMainGear.Diameter_True_Involute_Form.ToString, 0, Action)
            ' This is always read from DefaultGTX.objSpurGear2, whichever gear is being written,
            ' so both gears of a pair record the second gear's internal blank OD.
            SetCustomInfo(objCadPart, PreString & "BlankOD", "str", DefaultGTX.objSpurGear2.Blank_OD_of_Internal_Gear.ToString, 0, Action)
            ' Coefficient keys are written only for Custom_Coefficients, and mate tooth keys only
            ' for Free_Form. Any other standard passes neither set.
            If objMainGear.Gear_Standard = Spur.Standards.Custom_Coefficients Then
                ' Nothing in this routine removes these keys. Under another standard, any copies
                ' already on the part are left as they were.
                SetCustomInfo(objCadPart, PreString & "Coefficient Addendum", "str", objMainGear.Coefficient_Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Coefficient Clearance", "str", objMainGear.Coefficient_Clearance.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Coefficient Fillet", "str", objMainGear.Coefficient_Fillet.ToString, 0, Action)
            ElseIf objMainGear.Gear_Standard = Spur.Standards.Free_Form Then
                ' Under Free_Form the mate's addendum, dedendum, normal tooth thickness, fillet
                ' radius and form diameter are added. These five mg keys exist only for that
                ' standard.
                SetCustomInfo(objCadPart, PreString & "mgAddendum", "str", objOtherGear.Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgDedendum", "str", objOtherGear.Dedendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgTooth Thickness Normal", "str", objOtherGear.Tooth_Thickness_Normal.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgFillet Radius", "str", objOtherGear.Fillet_Radius.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "mgDiameter True Involute Form", "str", objOtherGear.Diameter_True_Involute_Form.ToString, 0, Action)

            End If
            ' This is written as the literal text "True" or "False" under type "str", not as a
            ' "bln" property.
            If objMainGear.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius Then
                ' Only Full_Fillet_Radius writes True. Every other manufacturing method falls to
                ' the Else and writes False.
                SetCustomInfo(objCadPart, PreString & "Full Fillet Radius", "str", "True", 0, Action)
            Else
                SetCustomInfo(objCadPart, PreString & "Full Fillet Radius", "str", "False", 0, Action)
            End If
            ' Hob protuberance is recorded for both gears whatever the standard or manufacturing
            ' method.
            SetCustomInfo(objCadPart, PreString & "Hob Protuberance", "str", objMainGear.Hob_Protuberance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgHob Protuberance", "str", objOtherGear.Hob_Protuberance.ToString, 0, Action)
            ' Circular Pitch has no mate variant, while Backlash is written for both gears.
            SetCustomInfo(objCadPart, PreString & "Circular Pitch", "str", objMainGear.Circular_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Backlash", "str", objMainGear.Backlash.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgBacklash", "str", objOtherGear.Backlash.ToString, 0, Action)
            ' Addendum Modification is written only for the main gear, but its coefficient is
            ' written for both gears, so the mate has only the coefficient key.
            SetCustomInfo(objCadPart, PreString & "Addendum Modification", "str", objMainGear.Addendum_Modification.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient", "str", objMainGear.Addendum_Modification_Coefficient.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgAddendum Modification Coefficient", "str", objOtherGear.Addendum_Modification_Coefficient.ToString, 0, Action)
            ' Helix Angle is written from Helix_Angle. The spur-or-helical choice further down
            ' tests dblHelicalAngle, a different member, so the two can disagree.
            SetCustomInfo(objCadPart, PreString & "Helix Angle", "str", objMainGear.Helix_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Direction", "str", objMainGear.Helix_Direction.ToString, 0, Action)
            ' Lead is written for every spur part, including those that the rounded helix test
            ' below treats as spur.
            SetCustomInfo(objCadPart, PreString & "Lead", "str", objMainGear.Lead.ToString, 0, Action)
            ' Topping adjustment and tooth tip radius are each written for the main gear and then
            ' for the mate, in that order.
            SetCustomInfo(objCadPart, PreString & "Topping Adjustment", "str", objMainGear.Topping_Adjustment.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgTopping Adjustment", "str", objOtherGear.Topping_Adjustment.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Tip Radius", "str", objMainGear.Tooth_Tip_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgTooth Tip Radius", "str", objOtherGear.Tooth_Tip_Radius.ToString, 0, Action)
            ' The AGMA class and code tooth thickness are written for the main gear first, then
            ' both mg keys together.
            SetCustomInfo(objCadPart, PreString & "AGMA Quality Class", "str", objMainGear.AGMA_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Code Tooth Thickness", "str", objMainGear.Code_Tooth_Thickness.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgAGMA Quality Class", "str", objOtherGear.AGMA_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgCode Tooth Thickness", "str", objOtherGear.Code_Tooth_Thickness.ToString, 0, Action)
            ' From here down to Single Pitch Deviation Tolerance the values are passed without
            ' ToString, unlike most keys around them, so any conversion to text happens inside
            ' SetCustomInfo.
            SetCustomInfo(objCadPart, PreString & "Radial Runout", "str", objMainGear.Radial_Runout, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Variation", "str", objMainGear.Pitch_Variation, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile", "str", objMainGear.Profile, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Alignment", "str", objMainGear.Tooth_Alignment, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Composite", "str", objMainGear.Total_Composite, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth to Tooth Composite", "str", objMainGear.Tooth_to_Tooth_Composite, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Tooth Thickness", "str", objMainGear.Tolerance_Tooth_Thickness, 0, Action)
            ' The cumulative pitch tolerance here is its own member and key. The ISO cumulative
            ' pitch deviation is written separately further down.
            SetCustomInfo(objCadPart, PreString & "Cumulative Pitch Deviation Tolerance", "str", objMainGear.Cumulative_Pitch_Deviation_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Tolerance", "str", objMainGear.Diameter_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Form Tolerance", "str", objMainGear.Helix_Form_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Slope Tolerance", "str", objMainGear.Helix_Slope_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Helix Tolerance Total", "str", objMainGear.Helix_Tolerance_Total, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile Form Tolerance", "str", objMainGear.Profile_Form_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile Slope Tolerance", "str", objMainGear.Profile_Slope_Tolerance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Profile Tolerance Total", "str", objMainGear.Profile_Tolerance_Total, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Flank Composite Tolerance T2T", "str", objMainGear.Single_Flank_Composite_Tolerance_T2T, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Flank Composite Tolerance Total", "str", objMainGear.Single_Flank_Composite_Tolerance_Total, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Pitch Deviation Tolerance", "str", objMainGear.Single_Pitch_Deviation_Tolerance, 0, Action)
            ' "Gear Tooth Quality", "Series Allowance" and "Series Tolerance" are written again
            ' further down, where "Gear Tooth Quality" comes from Gear_Tooth_Quality rather than
            ' intDINGearToothQuality. The later call is the last one passed for that key, so
            ' reordering these lines changes which value goes last.
            SetCustomInfo(objCadPart, PreString & "Gear Tooth Quality", "str", objMainGear.intDINGearToothQuality.ToString, 0, Action)
            ' Series Allowance and Series Tolerance are passed again later from the same members,
            ' so only Gear Tooth Quality can change its value between the two passes.
            SetCustomInfo(objCadPart, PreString & "Series Allowance", "str", objMainGear.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series Tolerance", "str", objMainGear.Series_Tolerance.ToString, 0, Action)
            ' The mate's quality is always taken from intDINGearToothQuality, and no later mg
            ' write uses Gear_Tooth_Quality. The main and mg Gear Tooth Quality keys can therefore
            ' come from different members.
            SetCustomInfo(objCadPart, PreString & "mgGear Tooth Quality", "str", objOtherGear.intDINGearToothQuality.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgSeries Allowance", "str", objOtherGear.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgSeries Tolerance", "str", objOtherGear.Series_Tolerance.ToString, 0, Action)

            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Tolerance", "str", objMainGear.Tooth_Thickness_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Upper Tooth Thickness Allowance", "str", objMainGear.Upper_Tooth_Thickness_Allowance.ToString, 0, Action)

            ' The ISO block reads ten ISO members of the main gear only, and no mg ISO key exists.
            SetCustomInfo(objCadPart, PreString & "Accuracy Grade ISO", "str", objMainGear.Accuracy_Grade_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Successive Pitches", "str", objMainGear.Number_of_Successive_Pitches.ToString, 0, Action)
            ' Reference Diameter ISO is read from its own member, not from Diameter_Pitch, which
            ' feeds the Pitch Diameter key.
            SetCustomInfo(objCadPart, PreString & "Reference Diameter ISO", "str", objMainGear.Reference_Diameter_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Single Pitch Deviation ISO", "str", objMainGear.Single_Pitch_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Cumulative Pitch Deviation ISO", "str", objMainGear.Cumulative_Pitch_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Profile Deviation ISO", "str", objMainGear.Total_Profile_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Helix Deviation ISO", "str", objMainGear.Total_Helix_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Total Radial Composite Deviation ISO", "str", objMainGear.Total_Radial_Composite_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth to Tooth Radial Composite Deviation ISO", "str", objMainGear.Tooth_to_Tooth_Radial_Composite_Deviation_ISO.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Runout Tolerance ISO", "str", objMainGear.Runout_Tolerance_ISO.ToString, 0, Action)

            ' The helix angle is rounded to 4 places before the zero test. For example, 0.00004
            ' counts as spur and gets pin keys, while 0.0001 counts as helical and gets ball keys.
            ' A rack is neither External nor Internal, so it gets only the pin or ball diameter
            ' and no measurement keys.
            If (Math.Round(objMainGear.dblHelicalAngle, 4) = 0) Then
                ' The same two source members feed all four Min and Max key families. Only the key
                ' wording changes with gear kind and the helix test.
                If objMainGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    ' Min is read from Measurement_Over_Under_Pin_Minimum and Max from
                    ' Measurement_Over_Under_Pin.
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins - Min", "str", objMainGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins - Max", "str", objMainGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                ElseIf objMainGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    ' An internal gear gets the Between wording, with the same members that fill
                    ' the Over keys.
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Pins - Min", "str", objMainGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Pins - Max", "str", objMainGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                End If
                ' Pin and ball diameter both come from Pin_Diameter. Only the key name follows the
                ' spur/helical split.
                SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objMainGear.Pin_Diameter.ToString, 0, Action)
            Else
                ' Helical gears use the ball wording but test External and Internal exactly as the
                ' spur side does.
                If objMainGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Balls - Min", "str", objMainGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Balls - Max", "str", objMainGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                ElseIf objMainGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Balls - Min", "str", objMainGear.Measurement_Over_Under_Pin_Minimum.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Between Balls - Max", "str", objMainGear.Measurement_Over_Under_Pin.ToString, 0, Action)
                End If
                SetCustomInfo(objCadPart, PreString & "Ball Diameter", "str", objMainGear.Pin_Diameter.ToString, 0, Action)
                ' The helical branch repeats values already written above under reference names.
                ' "Tooth Thickness" is the same key with the same value. "Helical Angle - Ref",
                ' "Hand of Helix", "Pitch Diameter - Ref" and "Base Diameter - Ref" duplicate
                ' "Helix Angle", "Helix Direction", "Pitch Diameter" and "Base Diameter".
                SetCustomInfo(objCadPart, PreString & "Tooth Thickness", "str", objMainGear.Tooth_Thickness.ToString, 0, Action)
                ' Helical Angle - Ref reads Helix_Angle, not dblHelicalAngle, so it need not match
                ' the rounded value that chose this branch.
                SetCustomInfo(objCadPart, PreString & "Helical Angle - Ref", "str", objMainGear.Helix_Angle.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hand of Helix", "str", objMainGear.Helix_Direction.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter - Ref", "str", objMainGear.Diameter_Pitch.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Base Diameter - Ref", "str", objMainGear.Diameter_Base.ToString, 0, Action)
                ' This abbreviated key repeats Tooth_Thickness_Normal, which is already stored
                ' under Tooth Thickness Normal.
                SetCustomInfo(objCadPart, PreString & "Actl Circ Tooth THK - Norm at Pitch Dia", "str", objMainGear.Tooth_Thickness_Normal.ToString, 0, Action)
            End If

            ' The span and chordal values come after the measurement branch, so they are written
            ' for spur, helical and rack gears alike.
            SetCustomInfo(objCadPart, PreString & "Span Measurement", "str", objMainGear.Span_Measurement.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Span Measurement Minimum", "str", objMainGear.Span_Measurement_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Span Measurement Teeth to Gage Over", "str", objMainGear.Span_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Tooth Height", "str", objMainGear.Chordal_Tooth_Height.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Tooth Reference Circle", "str", objMainGear.Chordal_Tooth_Reference_Circle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Tooth Thickness", "str", objMainGear.Chordal_Tooth_Thickness.ToString, 0, Action)
            ' The test master and test radius values, like the material values after them, are
            ' passed without ToString.
            SetCustomInfo(objCadPart, PreString & "Test Master Gear Pitch Diameter", "str", objMainGear.Test_Master_Gear_Pitch_Diameter, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Test Radius Max Tooth Thickness", "str", objMainGear.Test_Radius_Max, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Test Radius Min Tooth Thickness", "str", objMainGear.Test_Radius_Min, 0, Action)
            ' The key text is spelled Yeild, while the member is spelled Yield. The bevel and worm
            ' branches write the same key text, and a reader must match it exactly.
            SetCustomInfo(objCadPart, PreString & "Compressive Yeild Strength PSI", "str", objMainGear.Compressive_Yield_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Material", "str", objMainGear.Material.ToString, 0, Action)
            ' The modulus key has no unit in its text, though the member name carries KSI. The
            ' strength keys around it keep PSI in the key text.
            SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity", "str", objMainGear.Modulus_of_Elasticity_KSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Poissons Ratio", "str", objMainGear.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Safe Bending Strength PSI", "str", objMainGear.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Shrinkage Rate", "str", objMainGear.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tensile Strength Ultimate PSI", "str", objMainGear.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' The APL and BPL groups each write amount, diameter, length and type in that order,
            ' and the type goes through ToString like the numeric values.
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Amount", "str", objMainGear.Modification_Profile_APL_Amount.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Diameter", "str", objMainGear.Modification_Profile_APL_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Length", "str", objMainGear.Modification_Profile_APL_Length.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile APL Type", "str", objMainGear.Modification_Profile_APL_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Amount", "str", objMainGear.Modification_Profile_BPL_Amount.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Diameter", "str", objMainGear.Modification_Profile_BPL_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Length", "str", objMainGear.Modification_Profile_BPL_Length.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modification Profile BPL Type", "str", objMainGear.Modification_Profile_BPL_Type.ToString, 0, Action)
            ' This is the second call for this key. The first one used intDINGearToothQuality, and
            ' this one passes Gear_Tooth_Quality as the final value.
            SetCustomInfo(objCadPart, PreString & "Gear Tooth Quality", "str", objMainGear.Gear_Tooth_Quality.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series Allowance", "str", objMainGear.Series_Allowance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series Tolerance", "str", objMainGear.Series_Tolerance.ToString, 0, Action)

            ' These two keys were already passed above with the same values.
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Tolerance", "str", objMainGear.Tooth_Thickness_Tolerance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Upper Tooth Thickness Allowance", "str", objMainGear.Upper_Tooth_Thickness_Allowance.ToString, 0, Action)

            ' This is read from DefaultGTX.objAPSpurGear2, not from objMainGear, so every spur
            ' part gets that object's value.
            SetCustomInfo(objCadPart, PreString & "Center Distance Extension", "str", DefaultGTX.objAPSpurGear2.Center_Distance_Extension.ToString, 0, Action)

            ' The internal identifier is passed as stored. Every product branch in this routine
            ' writes an InternalID key.
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objMainGear.strInternalID, 0, Action)

            'Custom Crowning
            SetCustomInfo(objCadPart, PreString & "Crowning Type", "str", objMainGear.Crowning_Type.ToString, 0, Action)
            ' Drop and radius are written for every crowning type, even when the type does not use
            ' them.
            SetCustomInfo(objCadPart, PreString & "Crowning Drop", "str", objMainGear.Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Crowning Radius", "str", objMainGear.Crowning_Radius.ToString, 0, Action)
            ' Crowning_Sketches is stored under a key spelled with an underscore, unlike the
            ' space-separated crowning keys above it.
            SetCustomInfo(objCadPart, PreString & "Crowning_Sketches", "str", objMainGear.Crowning_Sketches.ToString, 0, Action)
            'Custom Crowning

        ElseIf (TypeOf (objComponent) Is Bevel) Then
            ' The TypeOf test makes this cast always succeed, so objMainBevelGear is never Nothing
            ' here.
            Dim objMainBevelGear As Bevel = CType(objComponent, Bevel)
            ' The default pair is matched by reference first, then the edit copies by strName.
            ' These four cases are the only ones that set objOtherBevelGear. Any other bevel
            ' leaves it as Nothing, and the first read of a mate value below throws a
            ' NullReferenceException.
            If objMainBevelGear Is DefaultGTX.objBevel01 Then
                ' The default pair is matched by reference. A separate Bevel holding the same data
                ' does not match and falls through to the strName tests.
                objOtherBevelGear = DefaultGTX.objBevel02
            ElseIf objMainBevelGear Is DefaultGTX.objBevel02 Then
                objOtherBevelGear = DefaultGTX.objBevel01
            ElseIf objMainBevelGear.strName = "myBevelEdit01" Then
                ' The edit copies are matched on the exact strName text, and their mates come from
                ' the edit form's fields, not from DefaultGTX.
                objOtherBevelGear = frmCadEditModelsGTX.myBevelEdit02
            ElseIf objMainBevelGear.strName = "myBevelEdit02" Then
                objOtherBevelGear = frmCadEditModelsGTX.myBevelEdit01
            End If

            ' From here the bevel keys mix main-gear values with "mg" mate values, so
            ' objOtherBevelGear must already be set.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Bevel", 0, Action)
            ' Units comes before Name in this branch. Number of Teeth and its mg variant are
            ' passed as the raw fields, without ToString.
            SetCustomInfo(objCadPart, PreString & "Units", "str", objMainBevelGear.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objMainBevelGear.strName, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objMainBevelGear.intNumberOfTeeth, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgNumber of Teeth", "str", objOtherBevelGear.intNumberOfTeeth, 0, Action)
            ' Diametral Pitch and Module are both always written, read from Diametral_Pitch and
            ' Modular.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objMainBevelGear.Diametral_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module", "str", objMainBevelGear.Modular.ToString, 0, Action)
            ' Bevel Type and Manufacturing Method are stored as enum names. Unlike the spur
            ' branch, no key choice depends on them here.
            SetCustomInfo(objCadPart, PreString & "Bevel Type", "str", objMainBevelGear.Bevel_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Manufacturing Method", "str", objMainBevelGear.Manufacturing_Method.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objMainBevelGear.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objMainBevelGear.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum", "str", objMainBevelGear.Addendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum", "str", objMainBevelGear.Dedendum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Whole Depth", "str", objMainBevelGear.Whole_Depth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness", "str", objMainBevelGear.Tooth_Thickness.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Fillet Radius", "str", objMainBevelGear.Fillet_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Circular Pitch", "str", objMainBevelGear.Circular_Pitch.ToString, 0, Action)
            ' "Backlash" and "Back Lash" both carry the main bevel's Backlash. The "mg" variant
            ' exists only for "Back Lash".
            SetCustomInfo(objCadPart, PreString & "Backlash", "str", objMainBevelGear.Backlash.ToString, 0, Action)
            ' Addendum Modification has no mate variant here. The coefficient is read from
            ' Coefficient_Addendum_Modification for both bevels, a different member name from the
            ' spur branch.
            SetCustomInfo(objCadPart, PreString & "Addendum Modification", "str", objMainBevelGear.Addendum_Modification.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient", "str", objMainBevelGear.Coefficient_Addendum_Modification.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgAddendum Modification Coefficient", "str", objOtherBevelGear.Coefficient_Addendum_Modification.ToString, 0, Action)
            ' The key says pinion, but the value is the Spiral_Direction of whichever bevel is
            ' being written.
            SetCustomInfo(objCadPart, PreString & "Hand of Spiral, Pinion", "str", objMainBevelGear.Spiral_Direction.ToString, 0, Action)
            ' Spiral Angle and K Factor are main-gear values only.
            SetCustomInfo(objCadPart, PreString & "Spiral Angle", "str", objMainBevelGear.Spiral_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "K Factor", "str", objMainBevelGear.K_Factor.ToString, 0, Action)
            ' Face width is recorded for both bevels, main first.
            SetCustomInfo(objCadPart, PreString & "Face Width", "str", objMainBevelGear.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgFace Width", "str", objOtherBevelGear.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Back Lash", "str", objMainBevelGear.Backlash.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgBack Lash", "str", objOtherBevelGear.Backlash.ToString, 0, Action)
            ' CrowntoBack is written without spaces in the key and reads Crown_To_Back for both
            ' bevels.
            SetCustomInfo(objCadPart, PreString & "CrowntoBack", "str", objMainBevelGear.Crown_To_Back.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgCrowntoBack", "str", objOtherBevelGear.Crown_To_Back.ToString, 0, Action)
            ' Pitch, face and root angles have no mg variants, so the mate's angles are not
            ' recorded on this part.
            SetCustomInfo(objCadPart, PreString & "Pitch Angle", "str", objMainBevelGear.Angle_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Face Angle", "str", objMainBevelGear.Angle_Face.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Root Angle", "str", objMainBevelGear.Angle_Root.ToString, 0, Action)
            ' The shaft angle key is filled from Angles_Sum_of_Pitch.
            SetCustomInfo(objCadPart, PreString & "Shaft Angle", "str", objMainBevelGear.Angles_Sum_of_Pitch, 0, Action)
            ' Web thickness for both bevels is passed raw, without ToString.
            SetCustomInfo(objCadPart, PreString & "Web Thickness", "str", objMainBevelGear.Web_Thickness, 0, Action)
            SetCustomInfo(objCadPart, PreString & "mgWeb Thickness", "str", objOtherBevelGear.Web_Thickness, 0, Action)
            ' Mounting Distance and Outer Cone Distance are main-gear values only.
            SetCustomInfo(objCadPart, PreString & "Mounting Distance", "str", objMainBevelGear.Mounting_Distance.ToString, 0, Action)
            ' This key is filled from Crown_To_Apex.
            SetCustomInfo(objCadPart, PreString & "Pitch Apex to Crown", "str", objMainBevelGear.Crown_To_Apex.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Outer Cone Distance", "str", objMainBevelGear.Outer_Cone_Distance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "AGMA Quality Class", "str", objMainBevelGear.AGMA_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Compressive Yeild Strength PSI", "str", objMainBevelGear.Compressive_Yield_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Material", "str", objMainBevelGear.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity", "str", objMainBevelGear.Modulus_of_Elasticity_KSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Poissons Ratio", "str", objMainBevelGear.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Safe Bending Strength PSI", "str", objMainBevelGear.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Shrinkage Rate", "str", objMainBevelGear.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tensile Strength Ultimate PSI", "str", objMainBevelGear.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' Bevel crowning uses the Lead Crowning key names and members. A reader looking for
            ' the spur Crowning Type key finds nothing on a bevel part.
            SetCustomInfo(objCadPart, PreString & "Lead Crowning Type", "str", objMainBevelGear.Lead_Crowning_Type.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Crowning Drop", "str", objMainBevelGear.Lead_Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Crowning Radius", "str", objMainBevelGear.Lead_Crowning_Radius.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objMainBevelGear.strInternalID, 0, Action)

        ElseIf (TypeOf (objComponent) Is Sprocket) Then
            Dim objMainPriCh As Sprocket = CType(objComponent, Sprocket)
            ' Sprockets, pulleys, worm sets and splines have no mate, so they write no "mg" keys.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Sprocket", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objMainPriCh.LengthUnits, 0, Action)
            ' The tooth count goes through ToString here, unlike the spur and bevel branches,
            ' where it is passed raw.
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objMainPriCh.intNumberofTeeth.ToString, 0, Action)
            ' Chain Pitch is passed raw, without ToString.
            SetCustomInfo(objCadPart, PreString & "Chain Pitch", "str", objMainPriCh.Chain_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objMainPriCh.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chain Number", "str", objMainPriCh.Chain_Number.ToString, 0, Action)
            ' The key text is Diameter Roller, while the member is Roller_Diameter.
            SetCustomInfo(objCadPart, PreString & "Diameter Roller", "str", objMainPriCh.Roller_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Sprocket Width", "str", objMainPriCh.Sprocket_Width.ToString, 0, Action)
            ' These two are the "bln" properties, but the value is still passed as the ToString
            ' text.
            SetCustomInfo(objCadPart, PreString & "Pointed Tooth", "bln", objMainPriCh.Pointed_Tooth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Double Pitch Single Duty", "bln", objMainPriCh.Double_Pitch_Single_Duty.ToString, 0, Action)
            ' Strand count and chain series follow the two flag keys. In this branch Name is
            ' written last, after InternalID.
            SetCustomInfo(objCadPart, PreString & "Number of Strands", "str", objMainPriCh.intNumberOfStrands.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Series", "str", objMainPriCh.Chain_Series.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objMainPriCh.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objMainPriCh.strName, 0, Action)

        ElseIf (TypeOf (objComponent) Is BeltPulley) Then
            Dim BeltPulley01 As BeltPulley = CType(objComponent, BeltPulley)
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Belt Pulley", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", BeltPulley01.LengthUnits, 0, Action)
            ' Pitch diameter and pulley OD are separate keys read from separate members.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", BeltPulley01.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pulley OD", "str", BeltPulley01.Pulley_OD.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Grooves", "str", BeltPulley01.intNumberOfGrooves.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Belt Section", "str", BeltPulley01.Belt_Section.ToString, 0, Action)
            ' Deep Groove, like the sprocket flags, is typed bln but passed as the Boolean's
            ' ToString text.
            SetCustomInfo(objCadPart, PreString & "Deep Groove", "bln", BeltPulley01.Deep_Groove.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", BeltPulley01.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", BeltPulley01.strName, 0, Action)

        ElseIf (TypeOf (objComponent) Is GearBelt) Then
            ' Inside this block the local GearBelt hides the type name, so GearBelt refers to the
            ' instance.
            Dim GearBelt As GearBelt = CType(objComponent, GearBelt)
            ' The ProductType here is Gear Belt Pulley, a different literal from the Belt Pulley
            ' branch above, so the two pulley kinds store different type text.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "Gear Belt Pulley", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", GearBelt.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Belt Pitch", "str", GearBelt.Belt_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Belt Width", "str", GearBelt.Belt_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", GearBelt.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", GearBelt.Diameter_Pitch.ToString, 0, Action)
            ' Flange_Creation is passed as text under type "str", not "bln".
            SetCustomInfo(objCadPart, PreString & "Flanged", "str", GearBelt.Flange_Creation.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", GearBelt.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", GearBelt.strName, 0, Action)

        ElseIf (TypeOf (objComponent) Is WormGearSet) Then
            Dim objWormGear As WormGearSet = CType(objComponent, WormGearSet)
            ' ProductType is the class name without spaces. Data for both the gear and the worm is
            ' written onto this one part.
            SetCustomInfo(objCadPart, PreString & "ProductType", "str", "WormGearSet", 0, Action)
            SetCustomInfo(objCadPart, PreString & "Units", "str", objWormGear.LengthUnits, 0, Action)
            ' Gear Standard is stored as the enum name, and no key in this branch depends on it.
            SetCustomInfo(objCadPart, PreString & "Gear Standard", "str", objWormGear.Gear_Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objWormGear.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Threads", "str", objWormGear.intThreads.ToString, 0, Action)
            ' Both diametral pitch values are passed raw, while Module and Module Normal that
            ' follow go through ToString.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objWormGear.Diametral_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch Normal", "str", objWormGear.Diametral_Pitch_Normal, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module", "str", objWormGear.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module Normal", "str", objWormGear.Module_Normal.ToString, 0, Action)
            ' Transverse and normal pressure angles are both written.
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objWormGear.Pressure_Angle.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle Normal", "str", objWormGear.Pressure_Angle_Normal.ToString, 0, Action)
            ' Enveloping System, DIN 3972 Profile and Gear System are stored as enum names through
            ' ToString.
            SetCustomInfo(objCadPart, PreString & "Enveloping System", "str", objWormGear.Enveloping_System.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "DIN 3972 Profile", "str", objWormGear.DIN_3972_Profile.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Gear System", "str", objWormGear.Gear_System.ToString, 0, Action)
            ' Gear and worm pitch diameters get separate keys. The Center Distance written later
            ' is its own member and is not computed here from these two.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter Gear", "str", objWormGear.Diameter_Pitch_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter Worm", "str", objWormGear.Diameter_Pitch_Worm.ToString, 0, Action)
            ' "Lead Gear" and "Worm Gear Lead" below carry the same value, and "Lead Worm" is
            ' passed twice. The same holds for "Lead Worm Angle" and "Worm Lead Angle".
            SetCustomInfo(objCadPart, PreString & "Lead Gear", "str", objWormGear.Lead_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Worm", "str", objWormGear.Lead_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Worm Angle", "str", objWormGear.Lead_Worm_Angle.ToString, 0, Action)
            ' Addendum and dedendum are written for the gear and then the worm, followed by one
            ' shared Whole Depth.
            SetCustomInfo(objCadPart, PreString & "Addendum Gear", "str", objWormGear.Addendum_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum Gear", "str", objWormGear.Dedendum_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Worm", "str", objWormGear.Addendum_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Dedendum Worm", "str", objWormGear.Dedendum_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Whole Depth", "str", objWormGear.Whole_Depth.ToString, 0, Action)
            ' Addendum modification and its coefficient are written for the wheel and for the
            ' worm, each from its own member.
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Wheel", "str", objWormGear.Addendum_Modification_Wheel.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient Wheel", "str", objWormGear.Addendum_Modification_Coefficient_Wheel.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Worm", "str", objWormGear.Addendum_Modification_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Addendum Modification Coefficient Worm", "str", objWormGear.Addendum_Modification_Coefficient_Worm.ToString, 0, Action)
            ' A single Fillet Radius key serves the whole set.
            SetCustomInfo(objCadPart, PreString & "Fillet Radius", "str", objWormGear.Fillet_Radius.ToString, 0, Action)
            ' Direction Gear is the only hand key in this branch.
            SetCustomInfo(objCadPart, PreString & "Direction Gear", "str", objWormGear.Direction_Gear.ToString, 0, Action)
            ' These three repeat values already written above. "Lead Worm" is the same key a
            ' second time.
            SetCustomInfo(objCadPart, PreString & "Worm Gear Lead", "str", objWormGear.Lead_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Lead Worm", "str", objWormGear.Lead_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Worm Lead Angle", "str", objWormGear.Lead_Worm_Angle.ToString, 0, Action)
            ' Both diameters are formatted with the set's strDecimals rather than a property's
            ' ToString.
            SetCustomInfo(objCadPart, PreString & "Worm Outside Diameter", "str", Format(objWormGear.dblWormOD, objWormGear.strDecimals), 0, Action)
            SetCustomInfo(objCadPart, PreString & "Throat Diameter", "str", Format(objWormGear.dblGearThroatDiameter, objWormGear.strDecimals), 0, Action)
            ' Face Width Gear reads Face_Width, the same member name that the spur and bevel
            ' branches use for their Face Width key.
            SetCustomInfo(objCadPart, PreString & "Length Worm", "str", objWormGear.Length_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Face Width Gear", "str", objWormGear.Face_Width.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Gear Outside Diameter", "str", objWormGear.Gear_Outside_Diameter.ToString, 0, Action)
            ' Contact Ratio and Center Distance are set-level values, written once.
            SetCustomInfo(objCadPart, PreString & "Contact Ratio", "str", objWormGear.Contact_Ratio.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Center Distance", "str", objWormGear.Center_Distance.ToString, 0, Action)

            ' Backlash, crowning drop and tooth thickness follow. For crowning only the drop is
            ' written, with no type or radius key as in the spur branch.
            SetCustomInfo(objCadPart, PreString & "Backlash Gear", "str", objWormGear.Backlash_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Backlash Worm", "str", objWormGear.Backlash_Worm.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Crowning Drop", "str", objWormGear.Crowning_Drop.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Gear", "str", objWormGear.Tooth_Thickness_Gear.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Worm", "str", objWormGear.Tooth_Thickness_Worm.ToString, 0, Action)

            ' The material block uses the same seven key names as the spur and bevel branches, in
            ' the same order.
            SetCustomInfo(objCadPart, PreString & "Compressive Yeild Strength PSI", "str", objWormGear.Compressive_Yield_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Material", "str", objWormGear.Material.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Modulus of Elasticity", "str", objWormGear.Modulus_of_Elasticity_KSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Poissons Ratio", "str", objWormGear.Poissons_Ratio, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Safe Bending Strength PSI", "str", objWormGear.Safe_Bending_Strength_PSI, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Shrinkage Rate", "str", objWormGear.Shrinkage_Rate, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tensile Strength Ultimate PSI", "str", objWormGear.Tensile_Strength_Ultimate_PSI, 0, Action)
            ' Pin Diameter and Over 3 Pins are passed raw, and this branch has no ball keys.
            SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objWormGear.Pin_Diameter, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Over 3 Pins", "str", objWormGear.Worm_Measurement_Over_3_Pins, 0, Action)

            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objWormGear.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objWormGear.strName, 0, Action)

        ElseIf (TypeOf (objComponent) Is SplineExternal) Then
            Dim objMainSplineEX As SplineExternal = CType(objComponent, SplineExternal)
            ' A gage model stores the gage enum name as ProductType instead of "SplineExternal".
            ' ProductType therefore tells a plain spline part apart from each gage part.
            Select Case objMainSplineEX.Spline_Gages_EXT
                ' Case = compares the enum value directly. Any value other than NotCreatingGoNoGo
                ' goes to Case Else and writes its enum name.
                Case = SplineExternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", "SplineExternal", 0, Action)
                Case Else
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", objMainSplineEX.Spline_Gages_EXT.ToString, 0, Action)
            End Select
            ' Units follows ProductType here, as in most branches.
            SetCustomInfo(objCadPart, PreString & "Units", "str", objMainSplineEX.LengthUnits, 0, Action)
            ' Standard and Root and Fit are stored as enum names.
            SetCustomInfo(objCadPart, PreString & "Standard", "str", objMainSplineEX.Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Root and Fit", "str", objMainSplineEX.Root_and_Fit.ToString, 0, Action)
            ' Diametral Pitch is the property's text and Diametral Pitch Stub is passed raw.
            ' Spline Pitch below builds its own fraction from different members, dblDiametralPitch
            ' and dblStubPitch.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objMainSplineEX.Pitch_Diametral.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch Stub", "str", objMainSplineEX.Pitch_Diametral_Stub, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Circular", "str", objMainSplineEX.Pitch_Circular.ToString, 0, Action)
            ' The value is formatted to the component's decimal format, then read back with Val so
            ' trailing zeros drop off. For example, with a format of "0.000", 12 and 24 become
            ' "12.000" and "24.000", then 12 and 24, giving "12/24". A value of 2.5 gives "2.5".
            SetCustomInfo(objCadPart, PreString & "Spline Pitch", "str", Val(Format(objMainSplineEX.dblDiametralPitch, objMainSplineEX.strDecimals)).ToString & "/" & Val(Format(objMainSplineEX.dblStubPitch, objMainSplineEX.strDecimals)).ToString, 0, Action)
            ' Module comes from Modular through ToString.
            SetCustomInfo(objCadPart, PreString & "Module", "str", objMainSplineEX.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objMainSplineEX.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objMainSplineEX.Pressure_Angle.ToString, 0, Action)
            ' The pitch diameter, the base diameter and the four major and minor limit diameters
            ' are passed raw. The involute form diameter between them uses ToString.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objMainSplineEX.Diameter_Pitch, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Base Diameter", "str", objMainSplineEX.Diameter_Base, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter True Involute Form", "str", objMainSplineEX.Diameter_True_Involute_Form.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Major Maximum", "str", objMainSplineEX.Diameter_Major_Maximum, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Major Minimum", "str", objMainSplineEX.Diameter_Major_Minimum, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Maximum", "str", objMainSplineEX.Diameter_Minor_Maximum, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Minimum", "str", objMainSplineEX.Diameter_Minor_Minimum, 0, Action)
            ' Tooth thickness limits are written as actual and effective pairs, minimum before
            ' maximum, then the basic value.
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Actual Minimum", "str", objMainSplineEX.Tooth_Thickness_Actual_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Actual Maximum", "str", objMainSplineEX.Tooth_Thickness_Actual_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Effective Minimum", "str", objMainSplineEX.Tooth_Thickness_Effective_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Effective Maximum", "str", objMainSplineEX.Tooth_Thickness_Effective_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tooth Thickness Basic", "str", objMainSplineEX.Tooth_Thickness_Basic.ToString, 0, Action)
            ' The Length key is filled from Face_Width.
            SetCustomInfo(objCadPart, PreString & "Length", "str", objMainSplineEX.Face_Width.ToString, 0, Action)
            ' The over-pins measurements have Act Max, Act Min and Eff Max keys. This branch
            ' writes no Eff Min key.
            SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objMainSplineEX.Pin_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Over Pins Act Max", "str", objMainSplineEX.Measurement_Over_Pins_Act_Max.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Over Pins Act Min", "str", objMainSplineEX.Measurement_Over_Pins_Act_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Over Pins Eff Max", "str", objMainSplineEX.Measurement_Over_Pins_Eff_Max.ToString, 0, Action)
            ' The chordal measurement and its teeth count use the same key names as the internal
            ' spline.
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement", "str", objMainSplineEX.Chordal_Measurement.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement Teeth to Gage Over", "str", objMainSplineEX.Chordal_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            ' Fillet Radius Minimum reads Fillet_Radius.
            SetCustomInfo(objCadPart, PreString & "Fillet Radius Minimum", "str", objMainSplineEX.Fillet_Radius.ToString, 0, Action)
            ' The maximum and minimum strings are joined with no separator added here. Any
            ' separator has to be part of the strings themselves.
            SetCustomInfo(objCadPart, PreString & "Chamfer Height", "str", objMainSplineEX.strMaxSplineChamfer & objMainSplineEX.strMinSplineChamfer, 0, Action)
            ' Tolerance and fit classes are written here in plain form and again further down with
            ' JIS suffixes, each from its own member.
            SetCustomInfo(objCadPart, PreString & "Tolerance Class", "str", objMainSplineEX.Tolerance_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class", "str", objMainSplineEX.Spline_Fit_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Form Clearance", "str", objMainSplineEX.Form_Clearance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Clearance Effective Minimum", "str", objMainSplineEX.Clearance_Effective_Minimum.ToString, 0, Action)
            ' The DIN group writes manufacturing method, designation, tolerance grade and
            ' deviation, each through ToString.
            SetCustomInfo(objCadPart, PreString & "Manufacturing Method DIN", "str", objMainSplineEX.Manufacturing_Method_DIN.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Designation", "str", objMainSplineEX.Designation.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Grade", "str", objMainSplineEX.Tolerance_Grade.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Deviation", "str", objMainSplineEX.Deviation.ToString, 0, Action)
            ' The member is As_ because As is a Visual Basic keyword. The key name keeps the plain
            ' "As".
            SetCustomInfo(objCadPart, PreString & "As", "str", objMainSplineEX.As_.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tact", "str", objMainSplineEX.Tact.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Teff", "str", objMainSplineEX.Teff.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "TG", "str", objMainSplineEX.TG.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Class JIS", "str", objMainSplineEX.Tolerance_Class_JIS.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class JIS", "str", objMainSplineEX.Spline_Fit_Class_JIS.ToString, 0, Action)
            ' The Minor Diameter key is formatted with strDecimals from dblMinorDiameter, not from
            ' the minor limit members written above.
            SetCustomInfo(objCadPart, PreString & "Minor Diameter", "str", Format(objMainSplineEX.dblMinorDiameter, objMainSplineEX.strDecimals), 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objMainSplineEX.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objMainSplineEX.strName, 0, Action)

            ' Only the three gage kinds add the GoNoGo pin keys. When the gage kind is none, no
            ' GoNoGo key is passed at all.
            Select Case objMainSplineEX.Spline_Gages_EXT
                ' The measurement key name is the same for all three gage kinds and only the
                ' source member changes. The pin diameter always comes from Pin_Diameter_GoNoGo.
                Case SplineExternal.CADCreatingGoNoGo.Go_Composite_Ring_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objMainSplineEX.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objMainSplineEX.Measurement_Over_Pins_Go_Composite_Ring.ToString, 0, Action)
                Case SplineExternal.CADCreatingGoNoGo.NotGo_Composite_Ring_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objMainSplineEX.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objMainSplineEX.Measurement_Over_Pins_NotGo_Composite_Ring.ToString, 0, Action)
                Case SplineExternal.CADCreatingGoNoGo.NotGo_Sector_Ring_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objMainSplineEX.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objMainSplineEX.Measurement_Over_Pins_NotGo_Sector_Ring.ToString, 0, Action)
            End Select

        ElseIf (TypeOf (objComponent) Is SplineInternal) Then
            Dim objMainSplineInt As SplineInternal = CType(objComponent, SplineInternal)
            ' A plug-gage model stores the gage enum name as ProductType instead of
            ' "SplineInternal".
            Select Case objMainSplineInt.Spline_Gages_INT
                ' As in the external branch, only NotCreatingGoNoGo writes the plain type name.
                Case = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", "SplineInternal", 0, Action)
                Case Else
                    SetCustomInfo(objCadPart, PreString & "ProductType", "str", objMainSplineInt.Spline_Gages_INT.ToString, 0, Action)
            End Select
            SetCustomInfo(objCadPart, PreString & "Units", "str", objMainSplineInt.LengthUnits, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Standard", "str", objMainSplineInt.Standard.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Root and Fit", "str", objMainSplineInt.Root_and_Fit.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", objMainSplineInt.Pitch_Diametral.ToString, 0, Action)
            ' Unlike the external spline, Diametral Pitch Stub goes through ToString here.
            SetCustomInfo(objCadPart, PreString & "Diametral Pitch Stub", "str", objMainSplineInt.Pitch_Diametral_Stub.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pitch Circular", "str", objMainSplineInt.Pitch_Circular.ToString, 0, Action)
            ' This is the same Val and Format round trip as for the external spline, using this
            ' spline's own strDecimals.
            SetCustomInfo(objCadPart, PreString & "Spline Pitch", "str", Val(Format(objMainSplineInt.dblDiametralPitch, objMainSplineInt.strDecimals)).ToString & "/" & Val(Format(objMainSplineInt.dblStubPitch, objMainSplineInt.strDecimals)).ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Module", "str", objMainSplineInt.Modular.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", objMainSplineInt.intNumberOfTeeth.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", objMainSplineInt.Pressure_Angle.ToString, 0, Action)
            ' Every diameter here goes through ToString, whereas the external branch passes
            ' several of them raw.
            SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", objMainSplineInt.Diameter_Pitch.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Base Diameter", "str", objMainSplineInt.Diameter_Base.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter True Involute Form", "str", objMainSplineInt.Diameter_True_Involute_Form.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Major Maximum", "str", objMainSplineInt.Diameter_Major_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Major Minimum", "str", objMainSplineInt.Diameter_Major_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Maximum", "str", objMainSplineInt.Diameter_Minor_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Diameter Minor Minimum", "str", objMainSplineInt.Diameter_Minor_Minimum.ToString, 0, Action)
            ' Space widths take the place of the external branch's tooth thickness keys, in the
            ' same actual, effective, basic order.
            SetCustomInfo(objCadPart, PreString & "Space Width Actual Minimum", "str", objMainSplineInt.Space_Width_Actual_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Actual Maximum", "str", objMainSplineInt.Space_Width_Actual_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Effective Minimum", "str", objMainSplineInt.Space_Width_Effective_Minimum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Effective Maximum", "str", objMainSplineInt.Space_Width_Effective_Maximum.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Space Width Basic", "str", objMainSplineInt.Space_Width_Basic.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Length", "str", objMainSplineInt.Face_Width.ToString, 0, Action)
            ' The Between Pins keys take the place of the external branch's Over Pins keys.
            SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", objMainSplineInt.Pin_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Between Pins Act Max", "str", objMainSplineInt.Measurement_Between_Pins_Act_Max.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Between Pins Act Min", "str", objMainSplineInt.Measurement_Between_Pins_Act_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Measurement Between Pins Eff Max", "str", objMainSplineInt.Measurement_Between_Pins_Eff_Min.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement", "str", objMainSplineInt.Chordal_Measurement.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Chordal Measurement Teeth to Gage Over", "str", objMainSplineInt.Chordal_Measurement_Teeth_to_Gage_Over.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Fillet Radius Minimum", "str", objMainSplineInt.Fillet_Radius.ToString, 0, Action)
            ' The maximum and minimum strings are joined with no separator added here.
            SetCustomInfo(objCadPart, PreString & "Corner Clearance", "str", objMainSplineInt.strMaxSplineCornerClearance & objMainSplineInt.strMinSplineCornerClearance, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Class", "str", objMainSplineInt.Tolerance_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class", "str", objMainSplineInt.Spline_Fit_Class.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Form Clearance", "str", objMainSplineInt.Form_Clearance.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Manufacturing Method DIN", "str", objMainSplineInt.Manufacturing_Method_DIN.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Designation", "str", objMainSplineInt.Designation.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Grade", "str", objMainSplineInt.Tolerance_Grade.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Deviation", "str", objMainSplineInt.Deviation.ToString, 0, Action)
            ' The Ae value goes under the key "As", the same name the external spline uses for
            ' As_.
            SetCustomInfo(objCadPart, PreString & "As", "str", objMainSplineInt.Ae.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tact", "str", objMainSplineInt.Tact.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Teff", "str", objMainSplineInt.Teff.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "TG", "str", objMainSplineInt.TG.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Tolerance Class JIS", "str", objMainSplineInt.Tolerance_Class_JIS.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Spline Fit Class JIS", "str", objMainSplineInt.Spline_Fit_Class_JIS.ToString, 0, Action)
            ' Unlike the external spline, this string has LengthUnits appended after the formatted
            ' number. A reader expecting a bare number must strip the units first.
            SetCustomInfo(objCadPart, PreString & "Minor Diameter", "str", Format(objMainSplineInt.dblMinorDiameter, objMainSplineInt.strDecimals) & objMainSplineInt.LengthUnits, 0, Action)
            ' Blank Diameter is written only for internal splines.
            SetCustomInfo(objCadPart, PreString & "Blank Diameter", "str", objMainSplineInt.Blank_Diameter.ToString, 0, Action)
            SetCustomInfo(objCadPart, PreString & "InternalID", "str", objMainSplineInt.strInternalID, 0, Action)
            SetCustomInfo(objCadPart, PreString & "Name", "str", objMainSplineInt.strName, 0, Action)

            ' These keys use the same names as the external spline's GoNoGo keys ("Over Pins"
            ' included), so one reader can find them for either spline kind.
            Select Case objMainSplineInt.Spline_Gages_INT
                ' The plug gage cases match the external ring gage cases one for one, each with
                ' its own source measurement.
                Case SplineInternal.CADCreatingGoNoGo.Go_Composite_Plug_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objMainSplineInt.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objMainSplineInt.Measurement_Over_Pins_Go_Composite_Plug.ToString, 0, Action)
                Case SplineInternal.CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objMainSplineInt.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objMainSplineInt.Measurement_Over_Pins_NotGo_Composite_Plug.ToString, 0, Action)
                Case SplineInternal.CADCreatingGoNoGo.NotGo_Sector_Plug_Gage
                    SetCustomInfo(objCadPart, PreString & "Pin Diameter GoNoGo", "str", objMainSplineInt.Pin_Diameter_GoNoGo.ToString, 0, Action)
                    SetCustomInfo(objCadPart, PreString & "Measurement Over Pins GoNoGo", "str", objMainSplineInt.Measurement_Over_Pins_NotGo_Sector_Plug.ToString, 0, Action)
            End Select

        ElseIf (TypeOf (objComponent) Is ACMEScrewThreadSet) Then
            Dim ACMEScrewThreadSetGTX As ACMEScrewThreadSet = CType(objComponent, ACMEScrewThreadSet)
            ' Inside the With, lines that name ACMEScrewThreadSetGTX directly and lines that start
            ' with a dot both read the same object.
            With ACMEScrewThreadSetGTX
                ' strPostString is appended to ProductType only for ACME, cycloidal and elliptical
                ' sets. The other branches ignore it.
                SetCustomInfo(objCadPart, PreString & "ProductType", "str", "ACME" & strPostString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Units", "str", ACMEScrewThreadSetGTX.LengthUnits, 0, Action)

                ' Standard and class are stored as enum names.
                SetCustomInfo(objCadPart, PreString & "ACME Standard", "str", .ACME_Standard.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "ACME Class", "str", .ACME_Class.ToString, 0, Action)

                ' Coefficient Addendum is the only coefficient key in this branch.
                SetCustomInfo(objCadPart, PreString & "Coefficient Addendum", "str", .Coefficient_Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Hand Direction", "str", .Hand_Direction.ToString, 0, Action)
                ' Pitch and Number of Starts are separate keys, and no lead value is written for
                ' this set.
                SetCustomInfo(objCadPart, PreString & "Pitch", "str", .Pitch.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Number of Starts", "str", .Number_of_Starts.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Length Screw", "str", .Length_Screw.ToString, 0, Action)

                ' Screw diameters come first, then the nut's, then thread geometry, then the
                ' external and internal limit diameters.
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", .Pitch_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Screw Outside Diameter", "str", .Screw_Outside_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Basic Thread Height", "str", .Basic_Thread_Height.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Basic Thread Thickness", "str", .Basic_Thread_Thickness.ToString, 0, Action)


                SetCustomInfo(objCadPart, PreString & "Nut Inside Diameter", "str", .Nut_Inside_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Length Nut", "str", .Length_Nut.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Diameter Nut Blank", "str", .Diameter_Nut_Blank.ToString, 0, Action)

                ' The allowances on pitch, minor and major diameter are each written from their
                ' own member.
                SetCustomInfo(objCadPart, PreString & "Angle of Thread", "str", .Angle_of_Thread.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Allowance on Pitch Diameter", "str", .Allowance_on_Pitch_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Allowance on Minor Diameter", "str", .Allowance_on_Minor_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Allowance on Major Diameter", "str", .Allowance_on_Major_Diameter.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Addendum", "str", .Addendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Dedendum", "str", .Dedendum.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Basic Tooth Height", "str", .Basic_Tooth_Height.ToString, 0, Action)

                ' External limits are written max before min, while the internal limits below are
                ' written min before max.
                SetCustomInfo(objCadPart, PreString & "Major Diameter Max Ext", "str", .Major_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Major Diameter Min Ext", "str", .Major_Diameter_Min_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Max Ext", "str", .Pitch_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Min Ext", "str", .Pitch_Diameter_Min_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Max Ext", "str", .Minor_Diameter_Max_Ext.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Min Ext", "str", .Minor_Diameter_Min_Ext.ToString, 0, Action)

                SetCustomInfo(objCadPart, PreString & "Major Diameter Min Int", "str", .Major_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Major Diameter Max Int", "str", .Major_Diameter_Max_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Min Int", "str", .Pitch_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter Max Int", "str", .Pitch_Diameter_Max_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Min Int", "str", .Minor_Diameter_Min_Int.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Diameter Max Int", "str", .Minor_Diameter_Max_Int.ToString, 0, Action)

                SetCustomInfo(objCadPart, PreString & "InternalID", "str", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Name", "str", .strName, 0, Action)


            End With
        ElseIf (TypeOf (objComponent) Is CycloidalSet) Then
            Dim CycloidalSetGTX As CycloidalSet = CType(objComponent, CycloidalSet)
            With CycloidalSetGTX
                ' The type tag is followed by strPostString, as for ACME.
                SetCustomInfo(objCadPart, PreString & "ProductType", "str", "CYCLOIDAL" & strPostString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Units", "str", CycloidalSetGTX.LengthUnits, 0, Action)

                ' InternalID and Name come before the dimensions here. Most other branches write
                ' InternalID near the end.
                SetCustomInfo(objCadPart, PreString & "InternalID", "str", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Name", "str", .strName, 0, Action)
                ' Every value from Bore through Eccentric Radius is passed raw, without ToString.
                SetCustomInfo(objCadPart, PreString & "Bore", "str", .Bore, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Diameter", "str", .Pitch_Diameter, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pin Diameter", "str", .Pin_Diameter, 0, Action)
                ' The key is Lobes here, while the elliptical branch uses Number of Lobes.
                SetCustomInfo(objCadPart, PreString & "Lobes", "str", .Number_of_Lobes, 0, Action)
                SetCustomInfo(objCadPart, PreString & "r1", "str", .r1, 0, Action)
                SetCustomInfo(objCadPart, PreString & "r2", "str", .r2, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Thickness", "str", .Thickness, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Eccentric Radius", "str", .Eccentric_Radius, 0, Action)
                ' Tangency is converted with CStr, which gives the current culture's text for the
                ' value.
                SetCustomInfo(objCadPart, PreString & "Tangency", "str", CStr(.Tangency), 0, Action)
            End With
        ElseIf (TypeOf (objComponent) Is Elliptical) Then
            Dim EliliticalGTX As Elliptical = CType(objComponent, Elliptical)
            With EliliticalGTX
                SetCustomInfo(objCadPart, PreString & "ProductType", "str", "ELLIPTICAL" & strPostString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "InternalID", "str", .strInternalID, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Name", "str", .strName, 0, Action)
                ' Most elliptical values are passed raw. Only the tooth and lobe counts go through
                ' ToString.
                SetCustomInfo(objCadPart, PreString & "Diametral Pitch", "str", .Pitch_Diametral, 0, Action)
                ' Module is read from Module_, a member whose name ends in an underscore.
                SetCustomInfo(objCadPart, PreString & "Module", "str", .Module_, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Circular Pitch", "str", .Pitch_Circular, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pitch Curve Length", "str", .Pitch_Length_of_Curve, 0, Action)
                ' Outside and pitch radii are written as major and minor pairs. The pitch pair
                ' comes from Major_Radius and Minor_Radius.
                SetCustomInfo(objCadPart, PreString & "Major Outside Radius", "str", .Major_Outside_Radius, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Outside Radius", "str", .Minor_Outside_Radius, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Major Pitch Radius", "str", .Major_Radius, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Minor Pitch Radius", "str", .Minor_Radius, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Number of Teeth", "str", .intNumberOfTeeth.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Number of Lobes", "str", .intLobes.ToString, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Thickness", "str", .Thickness, 0, Action)
                ' The coefficient keys here put Coefficient last in the key text, the reverse of
                ' the spur branch's Coefficient Addendum wording.
                SetCustomInfo(objCadPart, PreString & "Addendum Coefficient", "str", .Coefficient_Addendum, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Clearance Coefficient", "str", .Coefficient_Clearance, 0, Action)
                ' Backlash and pressure angle are set-level values with no mate variants.
                SetCustomInfo(objCadPart, PreString & "Backlash", "str", .Backlash, 0, Action)
                SetCustomInfo(objCadPart, PreString & "Pressure Angle", "str", .Pressure_Angle, 0, Action)
                ' Bore is the last dimension before Units.
                SetCustomInfo(objCadPart, PreString & "Bore", "str", .Bore, 0, Action)
                ' For elliptical sets Units is written after the dimensions, not near the top as
                ' in the other branches.
                SetCustomInfo(objCadPart, PreString & "Units", "str", .LengthUnits, 0, Action)
                ' "Major Outside Radius" was already passed above with the same value.
                SetCustomInfo(objCadPart, PreString & "Major Outside Radius", "str", .Major_Outside_Radius, 0, Action)
            End With
        End If
        ' Put back the decimal-places option read at entry, so whatever the property getters or
        ' SetCustomInfo calls above leave in it, the caller gets back the value it had. There is
        ' no Try/Finally, so an exception in any write above skips this restore.
        Default1.objOptions.Decimal_Places = enumDecimals
    End Sub
#End Region
End Module
