Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents PIX As System.Windows.Forms.PictureBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents grdData As System.Windows.Forms.PropertyGrid
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAssembly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpenAssembly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileCaptureToPaint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileCaptureToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileConvertLegacyGearTrax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenBySWPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenLegacyBySWPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRecentFileList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewRedrawFitAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGearTraxPRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPROEditCADModels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPROShowAlertReadout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPROToolsCreateDXFFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsReverseAnimationDirection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsCreateDataSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateExcelFile As System.Windows.Forms.ToolStripMenuItem
End Class
