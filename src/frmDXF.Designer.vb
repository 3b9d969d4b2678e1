<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDXF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDXF))
        Me.chkPinion = New System.Windows.Forms.CheckBox()
        Me.chkGear = New System.Windows.Forms.CheckBox()
        Me.rbArcs = New System.Windows.Forms.RadioButton()
        Me.rbLines = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkPinion
        '
        Me.chkPinion.AutoSize = True
        Me.chkPinion.Checked = True
        Me.chkPinion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPinion.Location = New System.Drawing.Point(47, 28)
        Me.chkPinion.Name = "chkPinion"
        Me.chkPinion.Size = New System.Drawing.Size(55, 17)
        Me.chkPinion.TabIndex = 0
        Me.chkPinion.Text = "Pinion"
        Me.chkPinion.UseVisualStyleBackColor = True
        '
        'chkGear
        '
        Me.chkGear.AutoSize = True
        Me.chkGear.Location = New System.Drawing.Point(47, 51)
        Me.chkGear.Name = "chkGear"
        Me.chkGear.Size = New System.Drawing.Size(49, 17)
        Me.chkGear.TabIndex = 1
        Me.chkGear.Text = "Gear"
        Me.chkGear.UseVisualStyleBackColor = True
        '
        'rbArcs
        '
        Me.rbArcs.AutoSize = True
        Me.rbArcs.Checked = True
        Me.rbArcs.Location = New System.Drawing.Point(40, 26)
        Me.rbArcs.Name = "rbArcs"
        Me.rbArcs.Size = New System.Drawing.Size(46, 17)
        Me.rbArcs.TabIndex = 2
        Me.rbArcs.TabStop = True
        Me.rbArcs.Text = "Arcs"
        Me.rbArcs.UseVisualStyleBackColor = True
        '
        'rbLines
        '
        Me.rbLines.AutoSize = True
        Me.rbLines.Location = New System.Drawing.Point(40, 49)
        Me.rbLines.Name = "rbLines"
        Me.rbLines.Size = New System.Drawing.Size(50, 17)
        Me.rbLines.TabIndex = 3
        Me.rbLines.Text = "Lines"
        Me.rbLines.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(247, 287)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(115, 40)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Create DXF"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(69, 287)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(115, 40)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbArcs)
        Me.GroupBox1.Controls.Add(Me.rbLines)
        Me.GroupBox1.Location = New System.Drawing.Point(69, 164)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(293, 93)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Create tooth profile using"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkPinion)
        Me.GroupBox2.Controls.Add(Me.chkGear)
        Me.GroupBox2.Location = New System.Drawing.Point(69, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(293, 93)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Create DXF File for "
        '
        'frmDXF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 357)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDXF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create DXF Files"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkPinion As CheckBox
    Friend WithEvents chkGear As CheckBox
    Friend WithEvents rbArcs As RadioButton
    Friend WithEvents rbLines As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
End Class
