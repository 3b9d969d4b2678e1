' Fills the form's internal and external spline objects, mySplineINT and mySplineEXT, from a
' part's custom properties and then refreshes the form's text boxes. Each method takes one of two
' paths, chosen by the form-level blnLegacy flag. The normal path reads named properties of the
' given configuration through strCustomInfo and parses the text into enums and numbers. The legacy
' path reads properties through the Ret*CustomInfo and GetLinearValueCustomInfo helpers and
' through dimension parameters of objCadEditPart, and maps fixed text values onto enum members.
' Both paths end with LoadTextBoxesCurrent and then UpdateTextBoxesRevised; an exception from any
' parse leaves the method before that refresh.
Imports SldWorks

Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Updates mySplineINT in place, so any field the chosen path does not assign keeps the value
    ''' it had before the call. Part and vConfigName are used only in the normal path.
    ''' </summary>
    Sub CreateNewSplineINTFromCustomProperties(ByVal Part As ModelDoc2, ByVal vConfigName As String)

        Dim strUnits As String

        ' blnLegacy is form state set outside this method; when it is True, control goes to the
        ' older property layout in the Else branch.
        If blnLegacy <> True Then

            With mySplineINT

                'Load all of the Inch/Metric values
                strUnits = strCustomInfo(Part, vConfigName, False, "Units")
                ' Only the exact text "mm" selects metric; an empty, missing or differently
                ' written value falls through to inches.
                If strUnits = "mm" Then
                    .Units = ciUnits.Metric
                Else
                    .Units = ciUnits.Inches
                End If

                ' strName is a form-level field, so the value read here, or the feature name found
                ' below, stays visible to the rest of the form after this call.
                strName = strCustomInfo(Part, vConfigName, False, "Name")

                ' VB string equality treats Nothing and "" as equal, so an empty Name property
                ' also starts the feature search.
                If strName = Nothing Then

                    Dim Myfeature As Feature
                    ' The loop advances before it tests, so the first feature itself is never
                    ' checked and at most 30 following features are examined. For example, if the
                    ' revolve is the fifth feature after FirstFeature, the fifth pass stores its
                    ' name.
                    Myfeature = Part.FirstFeature
                    ' If the list ends before a Revolution is found, GetNextFeature returns
                    ' Nothing and the next call on it throws. The empty Catch then ends the search
                    ' and strName stays empty.
                    Try
                        For iFeatureTraversal = 1 To 30
                            Myfeature = Myfeature.GetNextFeature
                            Dim strFeatureName As String
                            strFeatureName = Myfeature.GetTypeName
                            If strFeatureName = "Revolution" Then
                                strName = Myfeature.Name
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If

                'Standard
                Dim vReturned As String
                Dim vEnumStandard As SplineInherit.InternationalStandard
                vReturned = strCustomInfo(Part, vConfigName, False, "Standard")
                ' An empty value is skipped, which leaves .Standard as it was. Enum.Parse throws
                ' ArgumentException for an unknown name, and the exception leaves this method
                ' before the text boxes are refreshed. The match is case-sensitive, and a numeric
                ' string is accepted as the underlying value.
                If vReturned <> "" Then
                    vEnumStandard = System.Enum.Parse(GetType(SplineInherit.InternationalStandard), vReturned)
                    .Standard = vEnumStandard
                End If

                ' These assignments pass strCustomInfo's string straight to the spline object, so
                ' any conversion happens in its property setters.
                .Pitch_Diametral = strCustomInfo(Part, vConfigName, False, "Diametral Pitch")

                .Number_of_teeth = strCustomInfo(Part, vConfigName, False, "Number of Teeth")

                vReturned = strCustomInfo(Part, vConfigName, False, "Blank Diameter")
                .Blank_Diameter = vReturned

                vReturned = strCustomInfo(Part, vConfigName, False, "Length")
                .Face_Width = vReturned

                'Tolerance Class Enumeration
                Dim vEnumTolerance As SplineInternal.enumTolerance_ClassJIS
                vReturned = strCustomInfo(Part, vConfigName, False, "Tolerance Class JIS")
                ' This parse and the ones below have no empty check like the one for Standard, so
                ' a blank property also throws and skips the text-box refresh.
                vEnumTolerance = System.Enum.Parse(GetType(SplineInternal.enumTolerance_ClassJIS), vReturned)
                .Tolerance_Class_JIS = vEnumTolerance

                'Load Integer value
                .intDINToleranceGrade = CInt(strCustomInfo(Part, vConfigName, False, "Tolerance Grade"))


                'Manufacturing Method DIN Enumeration
                Dim vEnumMethod As SplineInternal.ManufacturingMethod
                vReturned = strCustomInfo(Part, vConfigName, False, "Manufacturing Method DIN")
                vEnumMethod = System.Enum.Parse(GetType(SplineInternal.ManufacturingMethod), vReturned)
                .Manufacturing_Method_DIN = vEnumMethod

                'Root and Fit Enumeration
                Dim vEnumRF As SplineInherit.RootAndFit
                vReturned = strCustomInfo(Part, vConfigName, False, "Root and Fit")
                vEnumRF = System.Enum.Parse(GetType(SplineInherit.RootAndFit), vReturned)
                .Root_and_Fit = vEnumRF


                'Tolerance Class Enumeration
                Dim vEnumTolerance_Class As SplineInternal.enumTolerance_Class
                vReturned = strCustomInfo(Part, vConfigName, False, "Tolerance Class")
                vEnumTolerance_Class = System.Enum.Parse(GetType(SplineInternal.enumTolerance_Class), vReturned)
                .Tolerance_Class = vEnumTolerance_Class

                'Tolerance Class JIS Enumeration

                Dim vEnumToleranceClassJIS As SplineInternal.enumTolerance_ClassJIS
                ' Tolerance Class JIS is read and parsed a second time here, and this later
                ' assignment is the one that remains on the object.
                vReturned = strCustomInfo(Part, vConfigName, False, "Tolerance Class JIS")
                vEnumToleranceClassJIS = System.Enum.Parse(GetType(SplineInternal.enumTolerance_ClassJIS), vReturned)
                .Tolerance_Class_JIS = vEnumToleranceClassJIS


                ' blnValued decides whether the explicit limit values below are loaded. It becomes
                ' True only when the selected standard's own class field is No_Class, so the
                ' limits are then taken from properties rather than from a class.
                Dim blnValued As Boolean = False
                ' Deviation
                Select Case .Standard
                    Case Is = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                        If .Tolerance_Class = SplineInternal.enumTolerance_Class.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                        If .Tolerance_Class = SplineInternal.enumTolerance_Class.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.DIN_5480
                        If .Deviation = SplineInternal.enmTolerance_Position.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.DIN_5482
                        If .Deviation = SplineInternal.enmTolerance_Position.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.JIS_B_1603

                        If .Tolerance_Class_JIS = SplineInternal.enumTolerance_ClassJIS.No_Class Then
                            blnValued = True
                        End If

                    ' SAE, like any standard not listed, leaves blnValued False, so no limit
                    ' values are read for it.
                    Case Is = SplineInherit.InternationalStandard.SAE


                End Select

                'Tolerance values
                If blnValued = True Then

                    ' Eight limits are read: space width actual and effective minimum and maximum,
                    ' and major and minor diameter minimum and maximum. When blnValued is False,
                    ' these fields keep their earlier values.
                    vReturned = strCustomInfo(Part, vConfigName, False, "Space Width Actual Minimum")
                    .Space_Width_Actual_Minimum = vReturned


                    vReturned = strCustomInfo(Part, vConfigName, False, "Space Width Actual Maximum")
                    .Space_Width_Actual_Maximum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Space Width Effective Minimum")
                    .Space_Width_Effective_Minimum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Space Width Effective Maximum")
                    .Space_Width_Effective_Maximum = vReturned


                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Major Maximum")
                    .Diameter_Major_Maximum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Major Minimum")
                    .Diameter_Major_Minimum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Minor Maximum")
                    .Diameter_Minor_Maximum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Minor Minimum")
                    .Diameter_Minor_Minimum = vReturned

                End If

            End With

        Else

            ' This branch writes a fixed label to the active-part box and reads only from
            ' objCadEditPart and the helper functions; Part and vConfigName are not used.
            txtSplineINTActivePart.Text = "Legacy GearTrax"

            Dim blnLegacyFromConfirm As Boolean = False
            Dim strVVUnits As String = ""
            Dim strVVTypeOfFit As String = ""
            Dim dconverter As Double = 0
            With mySplineINT
                'Description

                Dim strReturn As String
                strReturn = RetStrCustomInfo("Circular Pitch")

                ' InStr returns a 1-based position or 0, and the result is used as a Boolean. So
                ' "mm" found anywhere in the Circular Pitch text selects metric.
                If InStr(strReturn, "mm") Then .Units = ciUnits.Metric Else .Units = ciUnits.Inches

                strReturn = RetStrCustomInfo("Pitch")

                ' Only two standards can come out of this branch. Text containing "Diametral
                ' Pitch" gives ANSI diametral, and anything else, including an empty value, gives
                ' ANSI module.
                If InStr(strReturn, "Diametral Pitch") Then .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Else .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989

                .dblDiametralPitch = RetDblCustomInfo("Diametral Pitch")

                .intNumberOfTeeth = RetIntCustomInfo(blnLegacyFromConfirm, "Number of Teeth", objCadEditPart)

                'Write Quality Class Tolerance class- only if we are dealing with a backward internal spline.
                strVVUnits = RetStrCustomInfo("Quality Class")

                ''write Quality Class
                If .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                    ' Because Standard is always one of the two ANSI values at this point, exactly
                    ' one of these blocks runs. A quality-class text that is not listed leaves
                    ' Tolerance_Class unchanged.
                    Select Case strVVUnits
                        Case "No Class"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.No_Class
                        Case "Class 4"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_4
                        Case "Class 5"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_5
                        Case "Class 6"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_6
                        Case "Class 7"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_7
                    End Select

                ElseIf .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    Select Case strVVUnits
                        Case "No Class"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.No_Class
                        Case "Class 4"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_4
                        Case "Class 5"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_5
                        Case "Class 6"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_6
                        Case "Class 7"
                            .Tolerance_Class = SplineInternal.enumTolerance_Class.Class_7

                    End Select

                End If
                'Write Type of Fit
                strVVTypeOfFit = RetStrCustomInfo("Type of Fit")

                'Write Type of We Prof
                Select Case strVVTypeOfFit
                    ' The match is on exact upper-case text; any other value leaves Root_and_Fit
                    ' as it was.
                    Case "FILLET ROOT SIDE FIT"
                        .Root_and_Fit = SplineInherit.RootAndFit.Fillet_Root_Side_Fit
                    Case "FLAT ROOT SIDE FIT"
                        .Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Side_Fit
                    Case "FLAT ROOT MAJOR DIAMETER FIT"
                        .Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit
                End Select

                ''BLANK DIAMETER
                ''Specify feature name directly on query
                Dim vPosID As Object
                ' The parameter name joins a dimension name and a sketch name with "@". A Nothing
                ' result, for example when that sketch is absent, switches to the custom-property
                ' fallback.
                vPosID = objCadEditPart.Parameter("Spline OD@Spline-BaseSketch")
                ' SystemValue is in meters, the platform's system unit, and dividing by 0.0254 /
                ' .Inch rescales it. With .Inch equal to 1, a SystemValue of 0.0508 becomes 2.0.
                ' dconverter is also used for the face width below, so it must be set before
                ' either lookup.
                dconverter = 0.0254 / .Inch

                If IsNothing(vPosID) = False Then
                    .dblBlankDiameter = vPosID.SystemValue / dconverter
                Else
                    .dblBlankDiameter = GetLinearValueCustomInfo(blnLegacyFromConfirm, "Spline OD", objCadEditPart)
                End If

                'Internal Spline Length
                Dim strBaseFeatureName As String
                ' The base feature's name is stored as a custom property. "D1@" plus that name
                ' addresses the D1 dimension of the feature, and a Nothing result falls back to
                ' the length property.
                strBaseFeatureName = objCadEditPart.CustomInfo("BaseFeatureName")
                vPosID = objCadEditPart.Parameter("D1@" & strBaseFeatureName)

                If IsNothing(vPosID) = False Then
                    .dblFaceWidth = vPosID.SystemValue / dconverter
                Else
                    .dblFaceWidth = GetLinearValueCustomInfo(blnLegacyFromConfirm, "Internal Spline Length", objCadEditPart)
                End If

            End With

        End If

        ' Runs after either branch. The current-value boxes are loaded first and the revised boxes
        ' are updated afterwards.
        LoadTextBoxesCurrent()
        UpdateTextBoxesRevised()

    End Sub

    ''' <summary>
    ''' Updates mySplineEXT in place, in the same way as the internal loader, with fit-class fields
    ''' added and the blank diameter left out.
    ''' </summary>
    Sub CreateNewSplineEXTFromCustomProperties(ByVal Part As ModelDoc2, ByVal vConfigName As String)

        Dim strUnits As String
        ' Declared at method level, but it is passed to the helper calls only in the legacy
        ' branch.
        Dim blnLegacyFromConfirm As Boolean = False

        If blnLegacy <> True Then

            With mySplineEXT

                'Load all of the Inch/Metric values

                strUnits = strCustomInfo(Part, vConfigName, False, "Units")
                If strUnits = "mm" Then
                    .Units = ciUnits.Metric
                Else
                    .Units = ciUnits.Inches
                End If

                strName = strCustomInfo(Part, vConfigName, False, "Name")

                If strName = Nothing Then

                    Dim Myfeature As Feature
                    Myfeature = Part.FirstFeature
                    Try
                        For iFeatureTraversal = 1 To 30
                            Myfeature = Myfeature.GetNextFeature
                            Dim strFeatureName As String
                            strFeatureName = Myfeature.GetTypeName
                            If strFeatureName = "Revolution" Then
                                strName = Myfeature.Name
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If

                'Standard
                Dim vReturned As String
                Dim vEnumStandard As SplineInherit.InternationalStandard
                vReturned = strCustomInfo(Part, vConfigName, False, "Standard")
                ' Uses the same skip-on-empty rule as the internal loader.
                If vReturned <> "" Then
                    vEnumStandard = System.Enum.Parse(GetType(SplineInherit.InternationalStandard), vReturned)
                    .Standard = vEnumStandard
                End If

                .Pitch_Diametral = strCustomInfo(Part, vConfigName, False, "Diametral Pitch")

                .Number_of_teeth = strCustomInfo(Part, vConfigName, False, "Number of Teeth")

                vReturned = strCustomInfo(Part, vConfigName, False, "Length")
                .Face_Width = vReturned

                'Fit Class
                Dim vReturnedFit As String = strCustomInfo(Part, vConfigName, False, "Spline Fit Class")

                ' Each case compares the property text with an enum member's name through
                ' ToString. An unmatched or empty value leaves intClassFitANSI unchanged and does
                ' not throw.
                Select Case vReturnedFit

                    Case Is = SplineExternal.enmSplineFitClass.H_d.ToString
                        .intClassFitANSI = SplineExternal.enmSplineFitClass.H_d
                    Case Is = SplineExternal.enmSplineFitClass.H_e.ToString
                        .intClassFitANSI = SplineExternal.enmSplineFitClass.H_e
                    Case Is = SplineExternal.enmSplineFitClass.H_f.ToString
                        .intClassFitANSI = SplineExternal.enmSplineFitClass.H_f
                    Case Is = SplineExternal.enmSplineFitClass.H_h.ToString
                        .intClassFitANSI = SplineExternal.enmSplineFitClass.H_h
                    Case Is = SplineExternal.enmSplineFitClass.n_a.ToString
                        .intClassFitANSI = SplineExternal.enmSplineFitClass.n_a
                End Select

                'Fit Class JIS
                Dim vEnumFitClassJIS As SplineExternal.enmSplineFitClassJIS
                vReturned = strCustomInfo(Part, vConfigName, False, "Spline Fit Class JIS")
                ' Spline Fit Class JIS and Tolerance Class JIS are each parsed twice in this
                ' block, and the later assignment is what remains.
                vEnumFitClassJIS = System.Enum.Parse(GetType(SplineExternal.enmSplineFitClassJIS), vReturned)
                .Spline_Fit_Class_JIS = vEnumFitClassJIS

                'Tolerance Class Enumeration
                Dim vEnumTolerance As SplineExternal.enumTolerance_ClassJIS
                vReturned = strCustomInfo(Part, vConfigName, False, "Tolerance Class JIS")
                vEnumTolerance = System.Enum.Parse(GetType(SplineExternal.enumTolerance_ClassJIS), vReturned)
                .Tolerance_Class_JIS = vEnumTolerance

                'Load Integer value
                .intDINToleranceGrade = CShort(strCustomInfo(Part, vConfigName, False, "Tolerance Grade"))

                'Manufacturing Method DIN Enumeration
                Dim vEnumMethod As SplineExternal.ManufacturingMethod
                vReturned = strCustomInfo(Part, vConfigName, False, "Manufacturing Method DIN")
                vEnumMethod = System.Enum.Parse(GetType(SplineExternal.ManufacturingMethod), vReturned)
                .Manufacturing_Method_DIN = vEnumMethod

                'Root and Fit Enumeration
                Dim vEnumRF As SplineInherit.RootAndFit
                vReturned = strCustomInfo(Part, vConfigName, False, "Root and Fit")
                vEnumRF = System.Enum.Parse(GetType(SplineInherit.RootAndFit), vReturned)
                .Root_and_Fit = vEnumRF

                'Spline Fit Class
                Dim vEnumSplineFC As SplineExternal.enmSplineFitClass
                vReturned = strCustomInfo(Part, vConfigName, False, "Spline Fit Class")
                ' This reads the same Spline Fit Class property as the Select above, but parses it
                ' strictly, so a value the Select skipped throws here.
                vEnumSplineFC = System.Enum.Parse(GetType(SplineExternal.enmSplineFitClass), vReturned)
                .Spline_Fit_Class = vEnumSplineFC

                'Spline Fit Class JIS Enumeration
                Dim vEnumSplineFC_JIS As SplineExternal.enmSplineFitClassJIS
                vReturned = strCustomInfo(Part, vConfigName, False, "Spline Fit Class JIS")
                vEnumSplineFC_JIS = System.Enum.Parse(GetType(SplineExternal.enmSplineFitClassJIS), vReturned)
                .Spline_Fit_Class_JIS = vEnumSplineFC_JIS

                'Tolerance Class Enumeration
                Dim vEnumTolerance_Class As SplineExternal.enumTolerance_Class
                vReturned = strCustomInfo(Part, vConfigName, False, "Tolerance Class")
                vEnumTolerance_Class = System.Enum.Parse(GetType(SplineExternal.enumTolerance_Class), vReturned)
                .Tolerance_Class = vEnumTolerance_Class

                'Tolerance Class JIS Enumeration

                Dim vEnumToleranceClassJIS As SplineExternal.enumTolerance_ClassJIS
                vReturned = strCustomInfo(Part, vConfigName, False, "Tolerance Class JIS")
                vEnumToleranceClassJIS = System.Enum.Parse(GetType(SplineExternal.enumTolerance_ClassJIS), vReturned)
                .Tolerance_Class_JIS = vEnumToleranceClassJIS


                Dim blnValued As Boolean = False
                ' Deviation
                Select Case .Standard
                    Case Is = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                        If .Tolerance_Class = SplineExternal.enumTolerance_Class.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                        If .Tolerance_Class = SplineExternal.enumTolerance_Class.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.DIN_5480
                        If .Deviation = SplineExternal.enmTolerance_Position.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.DIN_5482
                        If .Deviation = SplineExternal.enmTolerance_Position.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.JIS_B_1603
                        If .Tolerance_Class_JIS = SplineExternal.enumTolerance_ClassJIS.No_Class Then
                            blnValued = True
                        End If

                    Case Is = SplineInherit.InternationalStandard.SAE


                End Select

                'Tolerance values
                If blnValued = True Then

                    ' For an external spline, the loaded limits are tooth thickness values instead
                    ' of space width values, along with the same four diameter limits.
                    vReturned = strCustomInfo(Part, vConfigName, False, "Tooth Thickness Actual Minimum")
                    .Tooth_Thickness_Actual_Minimum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Tooth Thickness Actual Maximum")
                    .Tooth_Thickness_Actual_Maximum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Tooth Thickness Effective Minimum")
                    .Tooth_Thickness_Effective_Minimum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Tooth Thickness Effective Maximum")
                    .Tooth_Thickness_Effective_Maximum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Major Maximum")
                    .Diameter_Major_Maximum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Major Minimum")
                    .Diameter_Major_Minimum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Minor Maximum")
                    .Diameter_Minor_Maximum = vReturned

                    vReturned = strCustomInfo(Part, vConfigName, False, "Diameter Minor Minimum")
                    .Diameter_Minor_Minimum = vReturned
                End If

            End With

        Else

            ' Writes the fixed label and, as in the internal legacy path, reads only from
            ' objCadEditPart and the helpers.
            txtSplineEXTActivePart.Text = "Legacy GearTrax"
            Dim strVVUnits As String = ""

            With mySplineEXT
                'Description
                Dim strReturn As String
                strReturn = RetStrCustomInfo("Circular Pitch")

                ' Uses the same InStr test as the internal legacy path, so "mm" anywhere in the
                ' text selects metric.
                If InStr(strReturn, "mm") Then .Units = ciUnits.Metric Else .Units = ciUnits.Inches

                strReturn = RetStrCustomInfo("Pitch")

                If InStr(strReturn, "Diametral Pitch") Then .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Else .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989

                .dblDiametralPitch = RetDblCustomInfo("Diametral Pitch")

                .intNumberOfTeeth = RetIntCustomInfo(blnLegacyFromConfirm, "Number of Teeth", objCadEditPart)

                'Write Quality Class Tolerance and Fit class values
                strVVUnits = RetStrCustomInfo("Quality Class")
                ' The quality-class text maps to Tolerance_Class as in the internal legacy path;
                ' text that is not listed leaves it unchanged.
                If .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                    Select Case strVVUnits
                        Case "No Class"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.No_Class
                        Case "Class 4"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_4
                        Case "Class 5"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_5
                        Case "Class 6"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_6
                        Case "Class 7"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_7
                    End Select
                    ' The ANSI fit class is fixed by the standard alone, regardless of the quality
                    ' class: n_a for diametral here and H_h for module below.
                    .intClassFitANSI = SplineExternal.enmSplineFitClass.n_a


                ElseIf .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    Select Case strVVUnits
                        Case "No Class"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.No_Class
                        Case "Class 4"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_4
                        Case "Class 5"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_5
                        Case "Class 6"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_6
                        Case "Class 7"
                            .Tolerance_Class = SplineExternal.enumTolerance_Class.Class_7

                    End Select
                    .intClassFitANSI = SplineExternal.enmSplineFitClass.H_h

                End If

                'Write Type of Fit
                strVVUnits = RetStrCustomInfo("Type of Fit")
                'Write Type of We Prof
                Select Case strVVUnits
                    Case "FILLET ROOT SIDE FIT"
                        .Root_and_Fit = SplineInherit.RootAndFit.Fillet_Root_Side_Fit
                    Case "FLAT ROOT SIDE FIT"
                        .Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Side_Fit
                    Case "FLAT ROOT MAJOR DIAMETER FIT"
                        .Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit
                End Select

                ' Only the face width is loaded in this branch, and it comes from the custom
                ' property with no dimension-parameter lookup; no blank diameter is set.
                .dblFaceWidth = GetLinearValueCustomInfo(blnLegacyFromConfirm, "External Spline Length", objCadEditPart)

            End With

        End If


        ' The same refresh as in the internal loader, run after either branch unless an earlier
        ' parse has thrown.
        LoadTextBoxesCurrent()
        UpdateTextBoxesRevised()


    End Sub

End Class
