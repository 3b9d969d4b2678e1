<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistration))
        Me.boxTrialRegistration = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRequest10DayCode = New System.Windows.Forms.Button()
        Me.btn10Day = New System.Windows.Forms.Button()
        Me.lblTypeofTrialRegistration = New System.Windows.Forms.Label()
        Me.lblGeneratedSerialNumberTrial = New System.Windows.Forms.Label()
        Me.cbo10DayCodeType = New System.Windows.Forms.ComboBox()
        Me.txt10DaySerialNumber = New System.Windows.Forms.TextBox()
        Me.txt10DayCode = New System.Windows.Forms.TextBox()
        Me.boxPermanentLicensing = New System.Windows.Forms.GroupBox()
        Me.btnBrowseFileLocation = New System.Windows.Forms.Button()
        Me.lblCompanyFacilityName = New System.Windows.Forms.Label()
        Me.txtComanyName = New System.Windows.Forms.TextBox()
        Me.btnAcceptLicense = New System.Windows.Forms.Button()
        Me.btnReadLicense = New System.Windows.Forms.Button()
        Me.cboSerialNumberType = New System.Windows.Forms.ComboBox()
        Me.picRegistrationImage = New System.Windows.Forms.PictureBox()
        Me.txtGeneratedSerialNumber = New System.Windows.Forms.TextBox()
        Me.lblTypeofRegistrationPerm = New System.Windows.Forms.Label()
        Me.lblGeneratedSerialNumberPerm = New System.Windows.Forms.Label()
        Me.lblMainContactEmailAddress = New System.Windows.Forms.Label()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox()
        Me.btnVideo = New System.Windows.Forms.Button()
        Me.picSecurityImage2014 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picSecurityImage2015 = New System.Windows.Forms.PictureBox()
        Me.picSecurityImage2016 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Trial = New System.Windows.Forms.TabPage()
        Me.Permanent = New System.Windows.Forms.TabPage()
        Me.btnScreenShot = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.picSecurityImage2017 = New System.Windows.Forms.PictureBox()
        Me.picSecurityImage2018 = New System.Windows.Forms.PictureBox()
        Me.picSecurityImage2019 = New System.Windows.Forms.PictureBox()
        Me.picSecurityImage2020 = New System.Windows.Forms.PictureBox()
        Me.picSecurityImage2021 = New System.Windows.Forms.PictureBox()
        Me.picSecurityImage2022 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picSecurityImage2023 = New System.Windows.Forms.PictureBox()
        Me.picSecurityImage2024 = New System.Windows.Forms.PictureBox()
        Me.picSNOK = New System.Windows.Forms.PictureBox()
        Me.boxTrialRegistration.SuspendLayout()
        Me.boxPermanentLicensing.SuspendLayout()
        CType(Me.picRegistrationImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2014, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2015, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2016, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Trial.SuspendLayout()
        Me.Permanent.SuspendLayout()
        CType(Me.picSecurityImage2017, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2018, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2019, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2020, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2021, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2022, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2023, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSecurityImage2024, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSNOK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'boxTrialRegistration
        '
        Me.boxTrialRegistration.Controls.Add(Me.Label3)
        Me.boxTrialRegistration.Controls.Add(Me.btnRequest10DayCode)
        Me.boxTrialRegistration.Controls.Add(Me.btn10Day)
        Me.boxTrialRegistration.Controls.Add(Me.lblTypeofTrialRegistration)
        Me.boxTrialRegistration.Controls.Add(Me.lblGeneratedSerialNumberTrial)
        Me.boxTrialRegistration.Controls.Add(Me.cbo10DayCodeType)
        Me.boxTrialRegistration.Controls.Add(Me.txt10DaySerialNumber)
        Me.boxTrialRegistration.Controls.Add(Me.txt10DayCode)
        resources.ApplyResources(Me.boxTrialRegistration, "boxTrialRegistration")
        Me.boxTrialRegistration.Name = "boxTrialRegistration"
        Me.boxTrialRegistration.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'btnRequest10DayCode
        '
        resources.ApplyResources(Me.btnRequest10DayCode, "btnRequest10DayCode")
        Me.btnRequest10DayCode.Name = "btnRequest10DayCode"
        Me.btnRequest10DayCode.UseVisualStyleBackColor = True
        '
        'btn10Day
        '
        Me.btn10Day.BackColor = System.Drawing.Color.PaleGreen
        resources.ApplyResources(Me.btn10Day, "btn10Day")
        Me.btn10Day.Name = "btn10Day"
        Me.btn10Day.UseVisualStyleBackColor = False
        '
        'lblTypeofTrialRegistration
        '
        resources.ApplyResources(Me.lblTypeofTrialRegistration, "lblTypeofTrialRegistration")
        Me.lblTypeofTrialRegistration.Name = "lblTypeofTrialRegistration"
        '
        'lblGeneratedSerialNumberTrial
        '
        resources.ApplyResources(Me.lblGeneratedSerialNumberTrial, "lblGeneratedSerialNumberTrial")
        Me.lblGeneratedSerialNumberTrial.Name = "lblGeneratedSerialNumberTrial"
        '
        'cbo10DayCodeType
        '
        Me.cbo10DayCodeType.FormattingEnabled = True
        resources.ApplyResources(Me.cbo10DayCodeType, "cbo10DayCodeType")
        Me.cbo10DayCodeType.Name = "cbo10DayCodeType"
        '
        'txt10DaySerialNumber
        '
        resources.ApplyResources(Me.txt10DaySerialNumber, "txt10DaySerialNumber")
        Me.txt10DaySerialNumber.Name = "txt10DaySerialNumber"
        Me.txt10DaySerialNumber.ReadOnly = True
        '
        'txt10DayCode
        '
        resources.ApplyResources(Me.txt10DayCode, "txt10DayCode")
        Me.txt10DayCode.Name = "txt10DayCode"
        '
        'boxPermanentLicensing
        '
        Me.boxPermanentLicensing.Controls.Add(Me.picSNOK)
        Me.boxPermanentLicensing.Controls.Add(Me.btnBrowseFileLocation)
        Me.boxPermanentLicensing.Controls.Add(Me.lblCompanyFacilityName)
        Me.boxPermanentLicensing.Controls.Add(Me.txtComanyName)
        Me.boxPermanentLicensing.Controls.Add(Me.btnAcceptLicense)
        Me.boxPermanentLicensing.Controls.Add(Me.btnReadLicense)
        Me.boxPermanentLicensing.Controls.Add(Me.cboSerialNumberType)
        Me.boxPermanentLicensing.Controls.Add(Me.picRegistrationImage)
        Me.boxPermanentLicensing.Controls.Add(Me.txtGeneratedSerialNumber)
        Me.boxPermanentLicensing.Controls.Add(Me.lblTypeofRegistrationPerm)
        Me.boxPermanentLicensing.Controls.Add(Me.lblGeneratedSerialNumberPerm)
        Me.boxPermanentLicensing.Controls.Add(Me.lblMainContactEmailAddress)
        Me.boxPermanentLicensing.Controls.Add(Me.txtEmailAddress)
        resources.ApplyResources(Me.boxPermanentLicensing, "boxPermanentLicensing")
        Me.boxPermanentLicensing.Name = "boxPermanentLicensing"
        Me.boxPermanentLicensing.TabStop = False
        '
        'btnBrowseFileLocation
        '
        resources.ApplyResources(Me.btnBrowseFileLocation, "btnBrowseFileLocation")
        Me.btnBrowseFileLocation.Name = "btnBrowseFileLocation"
        Me.btnBrowseFileLocation.UseVisualStyleBackColor = True
        '
        'lblCompanyFacilityName
        '
        resources.ApplyResources(Me.lblCompanyFacilityName, "lblCompanyFacilityName")
        Me.lblCompanyFacilityName.Name = "lblCompanyFacilityName"
        '
        'txtComanyName
        '
        Me.txtComanyName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.txtComanyName, "txtComanyName")
        Me.txtComanyName.Name = "txtComanyName"
        Me.txtComanyName.ReadOnly = True
        '
        'btnAcceptLicense
        '
        resources.ApplyResources(Me.btnAcceptLicense, "btnAcceptLicense")
        Me.btnAcceptLicense.Name = "btnAcceptLicense"
        Me.btnAcceptLicense.UseVisualStyleBackColor = True
        '
        'btnReadLicense
        '
        resources.ApplyResources(Me.btnReadLicense, "btnReadLicense")
        Me.btnReadLicense.Name = "btnReadLicense"
        Me.btnReadLicense.UseVisualStyleBackColor = True
        '
        'cboSerialNumberType
        '
        Me.cboSerialNumberType.FormattingEnabled = True
        resources.ApplyResources(Me.cboSerialNumberType, "cboSerialNumberType")
        Me.cboSerialNumberType.Name = "cboSerialNumberType"
        '
        'picRegistrationImage
        '
        Me.picRegistrationImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picRegistrationImage, "picRegistrationImage")
        Me.picRegistrationImage.Name = "picRegistrationImage"
        Me.picRegistrationImage.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picRegistrationImage, resources.GetString("picRegistrationImage.ToolTip"))
        '
        'txtGeneratedSerialNumber
        '
        resources.ApplyResources(Me.txtGeneratedSerialNumber, "txtGeneratedSerialNumber")
        Me.txtGeneratedSerialNumber.Name = "txtGeneratedSerialNumber"
        Me.txtGeneratedSerialNumber.ReadOnly = True
        '
        'lblTypeofRegistrationPerm
        '
        resources.ApplyResources(Me.lblTypeofRegistrationPerm, "lblTypeofRegistrationPerm")
        Me.lblTypeofRegistrationPerm.Name = "lblTypeofRegistrationPerm"
        '
        'lblGeneratedSerialNumberPerm
        '
        resources.ApplyResources(Me.lblGeneratedSerialNumberPerm, "lblGeneratedSerialNumberPerm")
        Me.lblGeneratedSerialNumberPerm.Name = "lblGeneratedSerialNumberPerm"
        '
        'lblMainContactEmailAddress
        '
        resources.ApplyResources(Me.lblMainContactEmailAddress, "lblMainContactEmailAddress")
        Me.lblMainContactEmailAddress.Name = "lblMainContactEmailAddress"
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.txtEmailAddress, "txtEmailAddress")
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.ReadOnly = True
        '
        'btnVideo
        '
        resources.ApplyResources(Me.btnVideo, "btnVideo")
        Me.btnVideo.Name = "btnVideo"
        Me.ToolTip1.SetToolTip(Me.btnVideo, resources.GetString("btnVideo.ToolTip"))
        Me.btnVideo.UseVisualStyleBackColor = True
        '
        'picSecurityImage2014
        '
        resources.ApplyResources(Me.picSecurityImage2014, "picSecurityImage2014")
        Me.picSecurityImage2014.Name = "picSecurityImage2014"
        Me.picSecurityImage2014.TabStop = False
        '
        'picSecurityImage2015
        '
        resources.ApplyResources(Me.picSecurityImage2015, "picSecurityImage2015")
        Me.picSecurityImage2015.Name = "picSecurityImage2015"
        Me.picSecurityImage2015.TabStop = False
        '
        'picSecurityImage2016
        '
        resources.ApplyResources(Me.picSecurityImage2016, "picSecurityImage2016")
        Me.picSecurityImage2016.Name = "picSecurityImage2016"
        Me.picSecurityImage2016.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Trial)
        Me.TabControl1.Controls.Add(Me.Permanent)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'Trial
        '
        Me.Trial.BackColor = System.Drawing.SystemColors.Control
        Me.Trial.Controls.Add(Me.boxTrialRegistration)
        resources.ApplyResources(Me.Trial, "Trial")
        Me.Trial.Name = "Trial"
        '
        'Permanent
        '
        Me.Permanent.BackColor = System.Drawing.SystemColors.Control
        Me.Permanent.Controls.Add(Me.boxPermanentLicensing)
        resources.ApplyResources(Me.Permanent, "Permanent")
        Me.Permanent.Name = "Permanent"
        '
        'btnScreenShot
        '
        Me.btnScreenShot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btnScreenShot, "btnScreenShot")
        Me.btnScreenShot.Name = "btnScreenShot"
        Me.btnScreenShot.UseVisualStyleBackColor = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'picSecurityImage2017
        '
        resources.ApplyResources(Me.picSecurityImage2017, "picSecurityImage2017")
        Me.picSecurityImage2017.Name = "picSecurityImage2017"
        Me.picSecurityImage2017.TabStop = False
        '
        'picSecurityImage2018
        '
        resources.ApplyResources(Me.picSecurityImage2018, "picSecurityImage2018")
        Me.picSecurityImage2018.Name = "picSecurityImage2018"
        Me.picSecurityImage2018.TabStop = False
        '
        'picSecurityImage2019
        '
        resources.ApplyResources(Me.picSecurityImage2019, "picSecurityImage2019")
        Me.picSecurityImage2019.Name = "picSecurityImage2019"
        Me.picSecurityImage2019.TabStop = False
        '
        'picSecurityImage2020
        '
        resources.ApplyResources(Me.picSecurityImage2020, "picSecurityImage2020")
        Me.picSecurityImage2020.Name = "picSecurityImage2020"
        Me.picSecurityImage2020.TabStop = False
        '
        'picSecurityImage2021
        '
        resources.ApplyResources(Me.picSecurityImage2021, "picSecurityImage2021")
        Me.picSecurityImage2021.Name = "picSecurityImage2021"
        Me.picSecurityImage2021.TabStop = False
        '
        'picSecurityImage2022
        '
        resources.ApplyResources(Me.picSecurityImage2022, "picSecurityImage2022")
        Me.picSecurityImage2022.Name = "picSecurityImage2022"
        Me.picSecurityImage2022.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'picSecurityImage2023
        '
        resources.ApplyResources(Me.picSecurityImage2023, "picSecurityImage2023")
        Me.picSecurityImage2023.Name = "picSecurityImage2023"
        Me.picSecurityImage2023.TabStop = False
        '
        'picSecurityImage2024
        '
        resources.ApplyResources(Me.picSecurityImage2024, "picSecurityImage2024")
        Me.picSecurityImage2024.Name = "picSecurityImage2024"
        Me.picSecurityImage2024.TabStop = False
        '
        'picSNOK
        '
        resources.ApplyResources(Me.picSNOK, "picSNOK")
        Me.picSNOK.Name = "picSNOK"
        Me.picSNOK.TabStop = False
        '
        'frmRegistration
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picSecurityImage2024)
        Me.Controls.Add(Me.picSecurityImage2023)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnScreenShot)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picSecurityImage2022)
        Me.Controls.Add(Me.picSecurityImage2021)
        Me.Controls.Add(Me.picSecurityImage2020)
        Me.Controls.Add(Me.picSecurityImage2019)
        Me.Controls.Add(Me.picSecurityImage2018)
        Me.Controls.Add(Me.picSecurityImage2017)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnVideo)
        Me.Controls.Add(Me.picSecurityImage2016)
        Me.Controls.Add(Me.picSecurityImage2015)
        Me.Controls.Add(Me.picSecurityImage2014)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistration"
        Me.boxTrialRegistration.ResumeLayout(False)
        Me.boxTrialRegistration.PerformLayout()
        Me.boxPermanentLicensing.ResumeLayout(False)
        Me.boxPermanentLicensing.PerformLayout()
        CType(Me.picRegistrationImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2014, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2015, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2016, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Trial.ResumeLayout(False)
        Me.Permanent.ResumeLayout(False)
        CType(Me.picSecurityImage2017, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2018, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2019, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2020, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2021, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2022, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2023, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSecurityImage2024, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSNOK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents boxTrialRegistration As System.Windows.Forms.GroupBox
    Friend WithEvents lblTypeofTrialRegistration As System.Windows.Forms.Label
    Friend WithEvents lblGeneratedSerialNumberTrial As System.Windows.Forms.Label
    Friend WithEvents cbo10DayCodeType As System.Windows.Forms.ComboBox
    Friend WithEvents txt10DaySerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents txt10DayCode As System.Windows.Forms.TextBox
    Friend WithEvents boxPermanentLicensing As System.Windows.Forms.GroupBox
    Friend WithEvents picSecurityImage2014 As System.Windows.Forms.PictureBox
    Friend WithEvents lblCompanyFacilityName As System.Windows.Forms.Label
    Friend WithEvents txtComanyName As System.Windows.Forms.TextBox
    Friend WithEvents btnAcceptLicense As System.Windows.Forms.Button
    Friend WithEvents btnReadLicense As System.Windows.Forms.Button
    Friend WithEvents cboSerialNumberType As System.Windows.Forms.ComboBox
    Friend WithEvents picRegistrationImage As System.Windows.Forms.PictureBox
    Friend WithEvents txtGeneratedSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblTypeofRegistrationPerm As System.Windows.Forms.Label
    Friend WithEvents lblGeneratedSerialNumberPerm As System.Windows.Forms.Label
    Friend WithEvents lblMainContactEmailAddress As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents btn10Day As System.Windows.Forms.Button
    Friend WithEvents btnVideo As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnRequest10DayCode As System.Windows.Forms.Button
    Friend WithEvents picSecurityImage2015 As System.Windows.Forms.PictureBox
    Friend WithEvents picSecurityImage2016 As System.Windows.Forms.PictureBox
    Friend WithEvents btnBrowseFileLocation As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Trial As System.Windows.Forms.TabPage
    Friend WithEvents Permanent As System.Windows.Forms.TabPage
    Friend WithEvents picSecurityImage2017 As System.Windows.Forms.PictureBox
    Friend WithEvents picSecurityImage2018 As System.Windows.Forms.PictureBox
    Friend WithEvents picSecurityImage2019 As System.Windows.Forms.PictureBox
    Friend WithEvents picSecurityImage2020 As System.Windows.Forms.PictureBox
    Friend WithEvents picSecurityImage2021 As System.Windows.Forms.PictureBox
    Friend WithEvents picSecurityImage2022 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnScreenShot As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picSecurityImage2023 As System.Windows.Forms.PictureBox
    Friend WithEvents picSecurityImage2024 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents picSNOK As System.Windows.Forms.PictureBox
End Class
