''' <summary>
''' Shows the tooth thickness (or space width) worked back from a measurement over pins and lets
''' the user choose what to change with it. Tolerance.MsgOverPinMeasurement fills the str* values
''' and the captions, enables the options, and reads ChangeOptions after OK.
''' </summary>
Public Class frmOverPinUpdate
    Inherits System.Windows.Forms.Form

    Public Enum OverPinOptions
        ChangeToothThickness
        ChangeBacklash
        ChangeModification
    End Enum

    Public strPitch, strTeeth, strPA, strHA, strPin, strMOW, strTT As String
    ''' <summary>Addendum modification coefficient that gives the measured value.</summary>
    Public dblAMC As Double

    Friend lblPitch As New Label With {.Text = "Pitch Diameter"}
    Friend lblTeeth As New Label With {.Text = "Number of Teeth"}
    Friend lblPressureAngle As New Label With {.Text = "Pressure Angle"}
    Friend lblHelixAngle As New Label With {.Text = "Helix Angle"}
    Friend lblPinDiameter As New Label With {.Text = "Pin Diameter"}
    Friend lblMeasurementOverPins As New Label With {.Text = "Measurement Over Pins"}
    Friend lblToothThickness As New Label With {.Text = "Tooth Thickness"}
    Friend rbChangeToothThickness As New RadioButton With {.Text = "Change the tooth thickness"}
    Friend rbChangeBacklash As New RadioButton With {.Text = "Change the backlash"}
    Friend rbChangeModification As New RadioButton With {.Text = "Change the addendum modification"}
    Private lblValues(6) As Label

    Public Sub New()
        Text = "GearTrax - Measurement Over Pins"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(380, 330)
        Dim lblNames() As Label = {lblPitch, lblTeeth, lblPressureAngle, lblHelixAngle, lblPinDiameter, lblMeasurementOverPins, lblToothThickness}
        For i As Integer = 0 To 6
            lblNames(i).SetBounds(12, 12 + i * 24, 180, 20)
            lblValues(i) = New Label With {.Bounds = New Rectangle(200, 12 + i * 24, 168, 20)}
            Controls.Add(lblNames(i))
            Controls.Add(lblValues(i))
        Next
        Dim rbOptions() As RadioButton = {rbChangeToothThickness, rbChangeBacklash, rbChangeModification}
        For i As Integer = 0 To 2
            rbOptions(i).SetBounds(12, 190 + i * 26, 356, 22)
            Controls.Add(rbOptions(i))
        Next
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(206, 292)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(292, 292)}
        Controls.Add(btnOK)
        Controls.Add(btnCancel)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' The option the user picked; nothing picked counts as tooth thickness.
    ''' </summary>
    Public ReadOnly Property ChangeOptions As OverPinOptions
        Get
            If rbChangeModification.Checked Then Return OverPinOptions.ChangeModification
            If rbChangeBacklash.Checked Then Return OverPinOptions.ChangeBacklash
            Return OverPinOptions.ChangeToothThickness
        End Get
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        Dim strValues() As String = {strPitch, strTeeth, strPA, strHA, strPin, strMOW, strTT}
        For i As Integer = 0 To 6
            lblValues(i).Text = strValues(i)
        Next
        ' The caller disables the options that do not apply; the first one still enabled is
        ' preselected.
        For Each rb As RadioButton In {rbChangeToothThickness, rbChangeBacklash, rbChangeModification}
            If rb.Enabled Then
                rb.Checked = True
                Exit For
            End If
        Next
        MyBase.OnLoad(e)
    End Sub
End Class
