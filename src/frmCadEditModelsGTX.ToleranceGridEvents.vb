' Commits edits from the revised tolerance controls into mySpurRevising, then calls
' UpdateTextBoxesRevised after each change. Each Revised text box writes its text on LostFocus,
' and pressing Enter calls that same handler directly, so both routes store the value. The ISO
' pitches box stores its text only when it differs from the current value. The AGMA, DIN allowance
' and ISO grade combos convert their text with Enum.Parse, which throws if the text is not a
' member name. Wheel events are marked handled when the grid's active control is not
' PropertyGridView.
Partial Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    Private Sub txtSpaceWidthMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpaceWidthMaximumRevised.KeyPress
        If e.KeyChar = ControlChars.Cr Then txtSpaceWidthMaximumRevised_LostFocus(sender, e)
    End Sub

    Private Sub txtSpaceWidthMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthMaximumRevised.LostFocus
        mySpurRevising.Space_Width_Maximum = CStr(sender.text)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtCoefficientAddendumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientAddendumRevised.TextChanged

    End Sub

    Private Sub txtCoefficientAddendumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCoefficientAddendumRevised.KeyPress
        If e.KeyChar = ControlChars.Cr Then txtCoefficientAddendumRevised_LostFocus(sender, e)
    End Sub

    Private Sub txtCoefficientAddendumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientAddendumRevised.LostFocus
        mySpurRevising.Coefficient_Addendum = CStr(sender.text)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtCoefficientClearanceRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientClearanceRevised.TextChanged

    End Sub

    Private Sub txtCoefficientClearanceRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCoefficientClearanceRevised.KeyPress
        If e.KeyChar = ControlChars.Cr Then txtCoefficientClearanceRevised_LostFocus(sender, e)
    End Sub

    Private Sub txtCoefficientClearanceRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientClearanceRevised.LostFocus
        mySpurRevising.Coefficient_Clearance = CStr(sender.text)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtCoefficientFilletRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientFilletRevised.TextChanged

    End Sub

    Private Sub txtCoefficientFilletRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCoefficientFilletRevised.KeyPress
        If e.KeyChar = ControlChars.Cr Then txtCoefficientFilletRevised_LostFocus(sender, e)
    End Sub

    Private Sub txtCoefficientFilletRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientFilletRevised.LostFocus
        mySpurRevising.Coefficient_Fillet = CStr(sender.text)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub grdEditSpur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdEditSpur.Click
        grdEditSpur.Focus()
        Dim selectedItem As System.Windows.Forms.GridItem = grdEditSpur.SelectedGridItem
    End Sub

    Private Sub grdEditSpur_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdEditSpur.DoubleClick
        grdEditSpur.Focus()
    End Sub

    Private Sub grdEditSpur_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdEditSpur.GotFocus
        Dim selectedItem As System.Windows.Forms.GridItem = grdEditSpur.SelectedGridItem
    End Sub

    Private Sub grdEditSpur_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdEditSpur.KeyPress
        If e.KeyChar = ControlChars.Cr Then grdEditSpur.Refresh()
    End Sub

    Private Sub grdEditSpur_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdEditSpur.MouseWheel
        OnMouseWheel(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim handledArgs As System.Windows.Forms.HandledMouseEventArgs = DirectCast(e, System.Windows.Forms.HandledMouseEventArgs)
        If grdEditSpur.ActiveControl IsNot Nothing Then
            If grdEditSpur.ActiveControl.Text = "PropertyGridView" Then
                handledArgs.Handled = False
            Else
                handledArgs.Handled = True
            End If
        End If
    End Sub

    Private Sub grdEditSpur_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles grdEditSpur.PropertyValueChanged
        grdEditSpur.Refresh()
        UpdateTextBoxesRevised()
    End Sub

    Private Sub cboSpurAGMAToleranceCodeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurAGMAToleranceCodeRevised.SelectedIndexChanged
        Dim thicknessCode As Spur.ToothThicknessCode = CType([Enum].Parse(GetType(Spur.ToothThicknessCode), CStr(sender.text)), Spur.ToothThicknessCode)
        mySpurRevising.Code_Tooth_Thickness = thicknessCode
        UpdateTextBoxesRevised()
    End Sub

    Private Sub cboSpurDINSeriesAllowanceRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurDINSeriesAllowanceRevised.SelectedIndexChanged
        Dim allowanceSeries As Spur.DINAllowanceSeries = CType([Enum].Parse(GetType(Spur.DINAllowanceSeries), CStr(sender.text)), Spur.DINAllowanceSeries)
        mySpurRevising.intDINAllowanceSeries = allowanceSeries
        UpdateTextBoxesRevised()
    End Sub

    Private Sub cboSpurDINSeriesToleranceRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurDINSeriesToleranceRevised.SelectedIndexChanged
        mySpurRevising.strDINToleranceSeries = CStr(sender.text)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub nudSpurISOPitchesRevised_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        mySpurRevising.Number_of_Successive_Pitches = CStr(sender.text)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSpurISOPitchesRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurISOPitchesRevised.TextChanged

    End Sub

    Private Sub txtSpurISOPitchesRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurISOPitchesRevised.KeyPress
        If e.KeyChar = ControlChars.Cr Then txtSpurISOPitchesRevised_LostFocus(sender, e)
    End Sub

    Private Sub txtSpurISOPitchesRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurISOPitchesRevised.LostFocus
        If CObj(mySpurRevising.Number_of_Successive_Pitches) <> sender.text Then
            mySpurRevising.Number_of_Successive_Pitches = CStr(sender.text)
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpurISOPitchesRevised_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurISOPitchesRevised.SystemColorsChanged

    End Sub

    Private Sub txtISOPitches_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtISOPitches.TextChanged

    End Sub

    Private Sub cboISOAccuracyGradeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboISOAccuracyGradeRevised.SelectedIndexChanged
        Dim accuracyGrade As Spur.ISO1328 = CType([Enum].Parse(GetType(Spur.ISO1328), CStr(sender.text)), Spur.ISO1328)
        mySpurRevising.Accuracy_Grade_ISO = accuracyGrade
        UpdateTextBoxesRevised()
    End Sub

End Class
