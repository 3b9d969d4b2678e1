''' <summary>
''' Window of the Spur/Helical sizing module, opened by frmGearTrax.OpenSizing. The sizing values
''' themselves are shown in Form1's SpurSizing panel.
''' </summary>
Public Class frmSizing
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "GearTrax - Spur/Helical Sizing"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(340, 110)
        Dim btnClose As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Location = New Point(250, 72)}
        AddHandler btnClose.Click, Sub() Close()
        Controls.Add(New Label With {.Location = New Point(12, 12), .Size = New Size(316, 50),
            .Text = "Enter the loading on the SpurSizing panel of the Spur/Helical screen; the results are listed there."})
        Controls.Add(btnClose)
        CancelButton = btnClose
    End Sub
End Class
