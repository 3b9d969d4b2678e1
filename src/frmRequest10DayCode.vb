''' <summary>
''' Shows what a 10-day code request needs (the trial type and the generated serial number) so the
''' user can copy it and send it in.
''' </summary>
Public Class frmRequest10DayCode
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtRequest As New TextBox
    Friend WithEvents btnCopy As New Button
    Friend WithEvents btnClose As New Button

    Public Sub New()
        Me.Text = "Request a 10 Day Code"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 190)
        txtRequest.Multiline = True
        txtRequest.ReadOnly = True
        txtRequest.SetBounds(10, 10, 400, 130)
        btnCopy.Text = "Copy"
        btnCopy.SetBounds(230, 150, 85, 28)
        btnClose.Text = "Close"
        ' Close has no Click handler: its DialogResult of Cancel ends the dialog when it is shown
        ' with ShowDialog, and CancelButton below makes Esc do the same.
        btnClose.DialogResult = DialogResult.Cancel
        btnClose.SetBounds(325, 150, 85, 28)
        Me.Controls.AddRange(New Control() {txtRequest, btnCopy, btnClose})
        Me.CancelButton = btnClose
    End Sub

    Private Sub frmRequest10DayCode_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The values come from the default instance of frmRegistration, so its 10-day type and
        ' serial number must be filled in before this form loads. The date is today's, in the
        ' current culture's short format.
        txtRequest.Text = "Please send a 10 day code for:" & vbCrLf &
            "Registration type: " & frmRegistration.cbo10DayCodeType.Text & vbCrLf &
            "Serial number: " & frmRegistration.txt10DaySerialNumber.Text & vbCrLf &
            "Date: " & Date.Now.ToShortDateString
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCopy.Click
        ' Clipboard.SetText throws on empty text, but the request always holds its fixed wording,
        ' so it is never empty here.
        Clipboard.SetText(txtRequest.Text)
    End Sub

End Class
