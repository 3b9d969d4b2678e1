' Fills the form's revised-value combo boxes and reads numbers or text from the open part's custom
' properties. The two spline loaders clear their boxes and then pick lists, the current selection
' and label captions from the Standard of mySplineINT or mySplineEXT. DIN standards show numeric
' tolerance grades and a deviation list, while ANSI and JIS show tolerance classes and fit
' classes. The spur and bevel loaders list enum members in value order. The custom-info helpers
' return an empty string or zero instead of raising when reading objCadEditPart fails.
Imports System
Imports SldWorks
Imports SwConst
Imports System.Runtime.InteropServices
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

#Region "Program Subs"

#End Region

#Region "Splines"
    '-----------------------------------------------------
    ' This is for a very unusual situation where you would
    'want to reload the ComboBoxes because you open a part
    'that has a different standard than what you were just
    'working with and you want to change that particular 
    'spline. 
    '-----------------------------------------------------
    Private Sub LoadSplineINTComboBoxesVariable()
        ' Both boxes are cleared first so the method can run again after a part with another
        ' standard is opened without stacking old items.
        cboSplineINTTolClassOrGradeRevised.Items.Clear()
        cboSplineINTTolFitOrDeviationRevised.Items.Clear()
        ' A standard not listed here leaves both boxes empty and the label captions as they were.
        Select Case mySplineINT.Standard
            Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                For Each item In [Enum].GetValues(GetType(SplineInternal.enumTolerance_Class))
                    cboSplineINTTolClassOrGradeRevised.Items.Add(item)
                Next
                ' The added items are enum values that display by name, so setting Text to the
                ' member's name picks the matching entry.
                cboSplineINTTolClassOrGradeRevised.Text = mySplineINT.Tolerance_Class.ToString
                cboSplineINTTolFitOrDeviationRevised.Items.Add("H")
                cboSplineINTTolFitOrDeviationRevised.Text = "H"
                ' For the internal ANSI diametral spline, "H" is the only fit offered, and the box
                ' is disabled so the user cannot change it.
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
                lblINTFitClass_Deviation.Text = "Fit Class"
                lblINTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                For Each item In [Enum].GetValues(GetType(SplineInternal.enumTolerance_Class))
                    cboSplineINTTolClassOrGradeRevised.Items.Add(item)
                Next
                cboSplineINTTolClassOrGradeRevised.Text = mySplineINT.Tolerance_Class.ToString
                cboSplineINTTolFitOrDeviationRevised.Items.Add("H")
                cboSplineINTTolFitOrDeviationRevised.Text = "H"
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
                lblINTFitClass_Deviation.Text = "Fit Class"
                lblINTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
                ' Grades 4 through 12 fill indices 0 to 8, so the index is the grade minus 4. For
                ' example, grade 7 gives index 3. A grade of 3 gives -1, which clears the
                ' selection, and a grade outside 3 to 12 is rejected by SelectedIndex with an
                ' exception.
                For i As Short = 4 To 12
                    cboSplineINTTolClassOrGradeRevised.Items.Add(i)
                Next
                cboSplineINTTolClassOrGradeRevised.SelectedIndex = mySplineINT.intDINToleranceGrade - 4
                For Each item In [Enum].GetValues(GetType(SplineInternal.enmTolerance_Position))
                    cboSplineINTTolFitOrDeviationRevised.Items.Add(item)
                Next
                cboSplineINTTolFitOrDeviationRevised.Enabled = True
                ' SelectedItem only takes effect when Deviation equals one of the boxed enum
                ' values just added.
                cboSplineINTTolFitOrDeviationRevised.SelectedItem = mySplineINT.Deviation
                lblINTFitClass_Deviation.Text = "Deviation"
                lblINTTolClass_TolGrade.Text = "Tolerance Grade"
            Case SplineInherit.InternationalStandard.JIS_B_1603
                ' JIS uses its own class enum and selects by value rather than by text.
                For Each item In [Enum].GetValues(GetType(SplineInternal.enumTolerance_ClassJIS))
                    cboSplineINTTolClassOrGradeRevised.Items.Add(item)
                Next
                cboSplineINTTolClassOrGradeRevised.SelectedItem = mySplineINT.Tolerance_Class_JIS
                cboSplineINTTolFitOrDeviationRevised.Items.Add("H")
                cboSplineINTTolFitOrDeviationRevised.Text = "H"
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
                lblINTFitClass_Deviation.Text = "Fit Class"
                lblINTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.SAE
                ' SAE gets a single "n/a" placeholder in each box, no selection is made and the
                ' labels are left as they were.
                cboSplineINTTolClassOrGradeRevised.Items.Add("n/a")
                cboSplineINTTolFitOrDeviationRevised.Items.Add("n/a")
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
        End Select
    End Sub
    Private Sub LoadSplineEXTComboBoxesVariable()

        cboSplineEXTTolClassOrGradeRevised.Items.Clear()
        cboSplineEXTTolFitOrDeviationRevised.Items.Clear()

        Select Case mySplineEXT.Standard
            Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                For Each item In [Enum].GetValues(GetType(SplineExternal.enumTolerance_Class))
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(item)
                Next
                cboSplineEXTTolClassOrGradeRevised.Text = mySplineEXT.Tolerance_Class.ToString
                ' The external ANSI diametral spline has no fit choice: a single "n_a" entry is
                ' added and selected at index 0, and the Enabled state is not touched here.
                cboSplineEXTTolFitOrDeviationRevised.Items.Add("n_a")
                cboSplineEXTTolFitOrDeviationRevised.SelectedIndex = 0
                lblEXTFitClass_Deviation.Text = "Fit Class"
                lblEXTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                For Each item In [Enum].GetValues(GetType(SplineExternal.enumTolerance_Class))
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(item)
                Next
                cboSplineEXTTolClassOrGradeRevised.Text = mySplineEXT.Tolerance_Class.ToString
                For Each item In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClass))
                    cboSplineEXTTolFitOrDeviationRevised.Items.Add(item)
                Next
                ' The module fit class is matched by the enum name of intClassFitANSI.
                cboSplineEXTTolFitOrDeviationRevised.Text = mySplineEXT.intClassFitANSI.ToString
                lblEXTFitClass_Deviation.Text = "Fit Class"
                lblEXTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
                For i As Short = 4 To 12
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(i)
                Next
                ' The same grade-minus-4 mapping as the internal spline applies, so grade 12 maps
                ' to index 8.
                cboSplineEXTTolClassOrGradeRevised.SelectedIndex = mySplineEXT.intDINToleranceGrade - 4
                For Each item In [Enum].GetValues(GetType(SplineExternal.enmTolerance_Position))
                    cboSplineEXTTolFitOrDeviationRevised.Items.Add(item)
                Next
                ' Deviation is used as a position here, so the selection is correct only when each
                ' member's numeric value equals its place in the list; GetValues returns members
                ' sorted by value.
                cboSplineEXTTolFitOrDeviationRevised.SelectedIndex = mySplineEXT.Deviation
                lblEXTFitClass_Deviation.Text = "Deviation"
                lblEXTTolClass_TolGrade.Text = "Tolerance Grade"
            Case SplineInherit.InternationalStandard.JIS_B_1603
                For Each item In [Enum].GetValues(GetType(SplineExternal.enumTolerance_ClassJIS))
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(item)
                Next
                ' Both JIS boxes select by value, so intClassToleranceJIS and intClassFitJIS must
                ' equal one of the enum values just added.
                cboSplineEXTTolClassOrGradeRevised.SelectedItem = mySplineEXT.intClassToleranceJIS
                For Each item In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClassJIS))
                    cboSplineEXTTolFitOrDeviationRevised.Items.Add(item)
                Next
                cboSplineEXTTolFitOrDeviationRevised.SelectedItem = mySplineEXT.intClassFitJIS
                lblEXTFitClass_Deviation.Text = "Fit Class"
                lblEXTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.SAE
                ' For the external SAE spline, the fit box's Enabled state is kept from the
                ' previous standard.
                cboSplineEXTTolClassOrGradeRevised.Items.Add("n/a")
                cboSplineEXTTolFitOrDeviationRevised.Items.Add("n/a")
        End Select
    End Sub
#End Region

#Region "Spur"
    Private Sub LoadSpurComboBoxes()
        ' Only the standard, helix and crowning boxes are emptied before they are refilled.
        cboSpurStandardRevised.Items.Clear()
        cboSpurHandofHelixRevised.Items.Clear()
        cboSpurCrowningTypeRevised.Items.Clear()

        For Each item In [Enum].GetValues(GetType(Spur.Standards))
            cboSpurStandardRevised.Items.Add(item)
        Next
        For Each item In [Enum].GetValues(GetType(HelixDirection))
            cboSpurHandofHelixRevised.Items.Add(item)
        Next
        For Each item In [Enum].GetValues(GetType(Spur.Crowning))
            cboSpurCrowningTypeRevised.Items.Add(item)
        Next

        ' Crowning type and crowning drop become editable only in PRO mode; otherwise they keep
        ' the state set elsewhere.
        If DefaultGTX.PROMode = True Then
            cboSpurCrowningTypeRevised.Enabled = True
            txtSpurCrowningDropRevised.ReadOnly = False
        End If

        For Each item In [Enum].GetValues(GetType(Spur.DINAllowanceSeries))
            ' Only allowance members whose numeric value is below 200 are offered, so any member
            ' valued 200 or more never appears.
            If item < 200 Then cboSpurDINSeriesAllowanceRevised.Items.Add(item)
        Next
        ' "none" sits at index 0 and the series "21" to "30" follow as strings, so index n holds
        ' series 20 + n.
        cboSpurDINSeriesToleranceRevised.Items.Add("none")
        For i As Short = 21 To 30
            cboSpurDINSeriesToleranceRevised.Items.Add(i.ToString)
        Next

        ' ISO 1328 accuracy grades are listed in enum value order.
        For Each item In [Enum].GetValues(GetType(Spur.ISO1328))
            cboISOAccuracyGradeRevised.Items.Add(item)
        Next
    End Sub
#End Region

#Region "Bevel"
    Private Sub LoadBevelComboBoxes()
        ' All four bevel boxes are cleared and then list every member of their enum in value
        ' order.
        cboBevelAGMAClassRevised.Items.Clear()
        cboBevelHandofSpiralRevised.Items.Clear()
        cboBevelManufacturingMethodRevised.Items.Clear()
        cboBevelTypeRevised.Items.Clear()

        For Each item In [Enum].GetValues(GetType(Bevel.AGMA))
            cboBevelAGMAClassRevised.Items.Add(item)
        Next

        For Each item In [Enum].GetValues(GetType(Bevel.SpiralDirection))
            cboBevelHandofSpiralRevised.Items.Add(item)
        Next

        For Each item In [Enum].GetValues(GetType(Bevel.ManuFacturingMethod))
            cboBevelManufacturingMethodRevised.Items.Add(item)
        Next

        For Each item In [Enum].GetValues(GetType(Bevel.BevelType))
            cboBevelTypeRevised.Items.Add(item)
        Next

    End Sub
#End Region

#Region "SolidWorks API Fnct"
    '-----------------------------------------------------------------------
    ' Used when reading Custom Info (10-22-2018)
    '-----------------------------------------------------------------------
    Public Function RetStrCustomInfo(InfoName As String) As String
        Dim strGet As String
        Try
            ' CustomInfo on the part returns the value stored under InfoName. Any exception from
            ' the call jumps to ReturnError.
            strGet = objCadEditPart.CustomInfo(InfoName)
        Catch ex As Exception
            GoTo ReturnError
        End Try
        Return strGet
ReturnError:
        ' An empty string is returned when the read fails, so a failure looks the same as an empty
        ' property.
        Return ""
    End Function

    Public Function RetDblCustomInfo(InfoName As String) As Double
        Dim strGet As String
        Try
            strGet = objCadEditPart.CustomInfo(InfoName)
            ' Val reads the leading numeric part with a period as the decimal sign. For example,
            ' "12.5 mm" gives 12.5, while "abc" or "" gives 0.
            Dim dblGet = Val(strGet)
            Return dblGet
        Catch ex As Exception
            ' A failed read also returns 0, so callers cannot tell it apart from a property that
            ' holds zero or non-numeric text.
            Return 0
        End Try

    End Function
#End Region

End Class
