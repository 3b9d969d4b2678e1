''' <summary>
''' Dialog form that signals OK to its caller through DialogResult, or closes without setting it on
''' Cancel.
''' </summary>
Public Class frmDXF
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles rbLines.CheckedChanged

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Set before closing so a ShowDialog caller can tell OK from Cancel.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
