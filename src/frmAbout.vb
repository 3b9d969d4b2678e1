''' <summary>
''' Help > About: product, version, company and copyright of this assembly.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "About " & My.Application.Info.Title
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(340, 150)
        ' Clicking the button closes the dialog when it is shown modally, because its DialogResult
        ' is set.
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(250, 112)}
        Dim info = My.Application.Info
        Controls.Add(New Label With {.Location = New Point(12, 12), .Size = New Size(316, 90),
            .Text = info.ProductName & vbCrLf & "Version " & info.Version.ToString & vbCrLf & info.CompanyName & vbCrLf & info.Copyright})
        Controls.Add(btnOK)
        ' The same button is used for Enter and Esc, so both close the dialog with OK.
        AcceptButton = btnOK
        CancelButton = btnOK
    End Sub
End Class
