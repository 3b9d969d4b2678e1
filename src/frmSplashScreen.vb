''' <summary>
''' Start-up splash: the program name and version on a borderless window. frmGearTrax_Load hides it
''' once the graphics window is up.
''' </summary>
Public Class frmSplashScreen
    Inherits System.Windows.Forms.Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        Size = New Size(360, 120)
        BackColor = Color.White
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
            .Font = New Font("Arial", 16, FontStyle.Bold),
            .Text = My.Application.Info.Title & " " & My.Application.Info.Version.Major.ToString})
    End Sub
End Class
