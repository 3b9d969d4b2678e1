' Builds the text lines of an assembly note for a position whose component is a spur gear or a
' spline. Each line is a label padded to 37 characters, passed through CadCase, then followed by a
' value. Two string converters supply property-grid drop-down lists. One lists assembly position
' names after "None"; the other lists gear names after "<add new component>". Both read their
' collections each time values are requested, so the lists follow later additions or removals.
Imports System.ComponentModel

Partial Public Class AssyPosition

#Region "Assembly Positioning "

    ''' <summary>
    ''' The values 0 to 2 are set explicitly, so stored or compared integers keep their meaning if
    ''' members are reordered.
    ''' </summary>
    Public Enum Balance
        General_applications = 0
        Approx_equal_of_bending_strength_factors = 1
        Approx_equal_of_ratios_of_sliding_or_slide_roll = 2
    End Enum

    ''' <summary>
    ''' Produces 13 lines (indices 0 to 12) only for a Spur mated as a Gear with a parent present;
    ''' every other case returns the one-element default.
    ''' </summary>
    Public Function GetAssemblyNoteText() As String()


        ' The default is a single empty string rather than Nothing, so callers can always iterate
        ' the result.
        GetAssemblyNoteText = {""}

        If TypeOf objComponent Is Spur Then

                Select Case intMateType

                    Case MateType.Gear

                        Dim objSpur As Spur = objComponent
                        Dim strClass As String = ""
                        Dim strLeadInspection As String = ""
                        ' Labels are padded to 37 characters so values start in one column;
                        ' "HPSTC:" (6 characters) gets 31 trailing spaces.
                        Dim shtPad As Int16 = 37

                        ' Typed Object, so Name_Component on the last line is resolved late-bound
                        ' at run time.
                        Dim objGear2 As Object = objComponentParent

                        ' Without a mating parent the note is not built and the default single
                        ' empty line is returned.
                        If objGear2 Is Nothing Then Return GetAssemblyNoteText

                        ' An upper bound of 12 gives 13 slots, one per note line below.
                        ReDim Preserve GetAssemblyNoteText(12)

                        GetAssemblyNoteText(0) = CadCase("Center Distance:".PadRight(shtPad)) & Center_Distance_Actual

                        GetAssemblyNoteText(1) = CadCase("Pressure Angle Working:".PadRight(shtPad)) & Pressure_Angle_Working

                        GetAssemblyNoteText(2) = CadCase("Diameter Pitch Operating:".PadRight(shtPad)) & Diameter_Pitch_Operating

                        GetAssemblyNoteText(3) = CadCase("Diameter Start of Active Profile:".PadRight(shtPad)) & Diameter_Start_of_Active_Profile

                        GetAssemblyNoteText(4) = CadCase("Contact Ratio:".PadRight(shtPad)) & Contact_Ratio_Spur


                        GetAssemblyNoteText(5) = CadCase("Contact Length Approach:".PadRight(shtPad)) & Contact_Length_Approach

                        GetAssemblyNoteText(6) = CadCase("Contact Length Recess:".PadRight(shtPad)) & Contact_Length_Recess

                        GetAssemblyNoteText(7) = CadCase("Contact Ratio Total:".PadRight(shtPad)) & Contact_Ratio_Total

                        GetAssemblyNoteText(8) = CadCase("Contact Ratio Face:".PadRight(shtPad)) & Contact_Ratio_Face


                        GetAssemblyNoteText(9) = CadCase("HPSTC:".PadRight(shtPad)) & HPSTC

                        GetAssemblyNoteText(10) = CadCase("LPSTC:".PadRight(shtPad)) & LPSTC

                        GetAssemblyNoteText(11) = CadCase("Working Depth:".PadRight(shtPad)) & Working_Depth

                        ' Ends the note with the name of the parent component this gear meshes
                        ' with.
                        GetAssemblyNoteText(12) = CadCase("Mating Gear:".PadRight(shtPad)) + objGear2.Name_Component

                End Select

        End If

    End Function

    ''' <summary>
    ''' Returns four clearance lines when the component is an external or internal spline, otherwise
    ''' a single empty string.
    ''' </summary>
    Public Function GetSplineAssemblyNoteText() As String()

        GetSplineAssemblyNoteText = {""}

        If TypeOf objComponent Is SplineExternal Or TypeOf objComponent Is SplineInternal Then

                Dim strClass As String = ""
                Dim strLeadInspection As String = ""
                Dim shtPad As Int16 = 37

                ReDim Preserve GetSplineAssemblyNoteText(3)

                GetSplineAssemblyNoteText(0) = CadCase("Clearance Actual Maximum:".PadRight(shtPad)) + Clearance_Actual_Maximum

                GetSplineAssemblyNoteText(1) = CadCase("Clearance Actual Minimum:".PadRight(shtPad)) + Clearance_Actual_Minimum

                GetSplineAssemblyNoteText(2) = CadCase("Clearance Effective Maximum:".PadRight(shtPad)) + Clearance_Effective_Maximum

                GetSplineAssemblyNoteText(3) = CadCase("Clearance Effective Minimum:".PadRight(shtPad)) + Clearance_Effective_Minimum

        End If

    End Function

#End Region

End Class

#Region " List Classes "

<Serializable()>
Public Class PositionList
    Inherits System.ComponentModel.StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' indicates that this instance supports a standard set of values
        Return True
    End Function

    ''' <summary>
    ''' Builds an array one longer than the position collection, with "None" first and then each
    ''' position's strName in collection order; for example, 3 positions give 4 entries.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        ' returns a collection containing the standard values for this instance
        Dim i As Integer = 1

        Dim selector() As String = {0}

        ' An upper bound of Count yields Count + 1 slots, leaving index 0 free for "None".
        ReDim selector(objAssemblyGearTeq.colAssyPositions.Count)

        selector(0) = "None"

        For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions

            selector(i) = objAssyPosition.strName

            i = i + 1

        Next

        Return New StandardValuesCollection(selector)

    End Function

    ''' <summary>
    ''' Returning True makes the grid accept only listed values instead of free text.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' determines if list of standard values is exclusive
        Return True
    End Function

End Class

<Serializable()>
Public Class ComponentList
    Inherits System.ComponentModel.StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' indicates that this instance supports a standard set of values
        Return True
    End Function

    ''' <summary>
    ''' Same layout as PositionList, but fed from colGears; items are typed Object, so strName is
    ''' read late-bound.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        ' returns a collection containing the standard values for this instance
        Dim i As Integer = 1

        Dim selector() As String = {0}

        ReDim selector(colGears.Count)

        ' The first entry is a marker choice rather than an existing gear name.
        selector(0) = "<add new component>"

        For Each item As Object In colGears

            selector(i) = item.strName

            i = i + 1

        Next

        Return New StandardValuesCollection(selector)

    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' determines if list of standard values is exclusive
        Return True
    End Function

End Class

#End Region
