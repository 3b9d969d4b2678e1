''' <summary>
''' Dialog form whose OK button simply closes it, returning nothing to the caller.
''' </summary>
Public Class frmCenterDistance
    Dim dblTemp As Double
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
