<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnalyzeFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnalyzeComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilterOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSizeBytes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSizeKB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSizeMB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSizeGB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSizeTB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSizePB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSizeBytes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSizeKB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSizeMB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSizeGB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSizeTB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSizePB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddShellIntegration = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveShellIntegration = New System.Windows.Forms.ToolStripMenuItem()
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.tvwFolders = New System.Windows.Forms.TreeView()
        Me.cmnuFolders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParentFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvwFiles = New System.Windows.Forms.ListView()
        Me.stsMain = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.imlTree = New System.Windows.Forms.ImageList(Me.components)
        Me.dlgFolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.bgwAnalyze = New System.ComponentModel.BackgroundWorker()
        Me.mnuMain.SuspendLayout()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        Me.cmnuFolders.SuspendLayout()
        Me.stsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuOptions, Me.mnuTools})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(784, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAnalyzeFolder, Me.mnuAnalyzeComputer})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuAnalyzeFolder
        '
        Me.mnuAnalyzeFolder.Name = "mnuAnalyzeFolder"
        Me.mnuAnalyzeFolder.Text = "Analyse &folder..."
        '
        'mnuAnalyzeComputer
        '
        Me.mnuAnalyzeComputer.Name = "mnuAnalyzeComputer"
        Me.mnuAnalyzeComputer.Text = "Analyse &computer"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFilterOptions, Me.mnuFolderSize, Me.mnuFileSize})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Text = "&Options"
        '
        'mnuFilterOptions
        '
        Me.mnuFilterOptions.Name = "mnuFilterOptions"
        Me.mnuFilterOptions.Text = "&Filter options..."
        '
        'mnuFolderSize
        '
        Me.mnuFolderSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFolderSizeBytes, Me.mnuFolderSizeKB, Me.mnuFolderSizeMB, Me.mnuFolderSizeGB, Me.mnuFolderSizeTB, Me.mnuFolderSizePB})
        Me.mnuFolderSize.Name = "mnuFolderSize"
        Me.mnuFolderSize.Text = "F&older size unit"
        '
        'mnuFolderSizeBytes
        '
        Me.mnuFolderSizeBytes.Name = "mnuFolderSizeBytes"
        Me.mnuFolderSizeBytes.Text = "Bytes"
        '
        'mnuFolderSizeKB
        '
        Me.mnuFolderSizeKB.Name = "mnuFolderSizeKB"
        Me.mnuFolderSizeKB.Text = "kB"
        '
        'mnuFolderSizeMB
        '
        Me.mnuFolderSizeMB.Name = "mnuFolderSizeMB"
        Me.mnuFolderSizeMB.Text = "MB"
        '
        'mnuFolderSizeGB
        '
        Me.mnuFolderSizeGB.Name = "mnuFolderSizeGB"
        Me.mnuFolderSizeGB.Text = "GB"
        '
        'mnuFolderSizeTB
        '
        Me.mnuFolderSizeTB.Name = "mnuFolderSizeTB"
        Me.mnuFolderSizeTB.Text = "TB"
        '
        'mnuFolderSizePB
        '
        Me.mnuFolderSizePB.Name = "mnuFolderSizePB"
        Me.mnuFolderSizePB.Text = "PB"
        '
        'mnuFileSize
        '
        Me.mnuFileSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileSizeBytes, Me.mnuFileSizeKB, Me.mnuFileSizeMB, Me.mnuFileSizeGB, Me.mnuFileSizeTB, Me.mnuFileSizePB})
        Me.mnuFileSize.Name = "mnuFileSize"
        Me.mnuFileSize.Text = "Fi&le size unit"
        '
        'mnuFileSizeBytes
        '
        Me.mnuFileSizeBytes.Name = "mnuFileSizeBytes"
        Me.mnuFileSizeBytes.Text = "Bytes"
        '
        'mnuFileSizeKB
        '
        Me.mnuFileSizeKB.Name = "mnuFileSizeKB"
        Me.mnuFileSizeKB.Text = "kB"
        '
        'mnuFileSizeMB
        '
        Me.mnuFileSizeMB.Name = "mnuFileSizeMB"
        Me.mnuFileSizeMB.Text = "MB"
        '
        'mnuFileSizeGB
        '
        Me.mnuFileSizeGB.Name = "mnuFileSizeGB"
        Me.mnuFileSizeGB.Text = "GB"
        '
        'mnuFileSizeTB
        '
        Me.mnuFileSizeTB.Name = "mnuFileSizeTB"
        Me.mnuFileSizeTB.Text = "TB"
        '
        'mnuFileSizePB
        '
        Me.mnuFileSizePB.Name = "mnuFileSizePB"
        Me.mnuFileSizePB.Text = "PB"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddShellIntegration, Me.mnuRemoveShellIntegration})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuAddShellIntegration
        '
        Me.mnuAddShellIntegration.Name = "mnuAddShellIntegration"
        Me.mnuAddShellIntegration.Text = "&Add to the folders' right-click menu"
        '
        'mnuRemoveShellIntegration
        '
        Me.mnuRemoveShellIntegration.Name = "mnuRemoveShellIntegration"
        Me.mnuRemoveShellIntegration.Text = "&Remove from the folders' right-click menu"
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.Location = New System.Drawing.Point(0, 24)
        Me.splMain.Name = "splMain"
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.Controls.Add(Me.tvwFolders)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.lvwFiles)
        Me.splMain.Size = New System.Drawing.Size(784, 515)
        Me.splMain.SplitterDistance = 300
        Me.splMain.TabIndex = 1
        '
        'tvwFolders
        '
        Me.tvwFolders.ContextMenuStrip = Me.cmnuFolders
        Me.tvwFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwFolders.Location = New System.Drawing.Point(0, 0)
        Me.tvwFolders.Name = "tvwFolders"
        Me.tvwFolders.Size = New System.Drawing.Size(300, 515)
        Me.tvwFolders.TabIndex = 0
        '
        'cmnuFolders
        '
        Me.cmnuFolders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenFolder, Me.mnuParentFolder, Me.mnuDeleteFolder, Me.mnuCopyToClipboard})
        Me.cmnuFolders.Name = "cmnuFolders"
        '
        'mnuOpenFolder
        '
        Me.mnuOpenFolder.Name = "mnuOpenFolder"
        Me.mnuOpenFolder.Text = "&Open in file manager"
        '
        'mnuParentFolder
        '
        Me.mnuParentFolder.Name = "mnuParentFolder"
        Me.mnuParentFolder.Text = "&Parent folder"
        '
        'mnuDeleteFolder
        '
        Me.mnuDeleteFolder.Name = "mnuDeleteFolder"
        Me.mnuDeleteFolder.Text = "&Delete folder"
        '
        'mnuCopyToClipboard
        '
        Me.mnuCopyToClipboard.Name = "mnuCopyToClipboard"
        Me.mnuCopyToClipboard.Text = "&Copy to clipboard"
        '
        'lvwFiles
        '
        Me.lvwFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFiles.Location = New System.Drawing.Point(0, 0)
        Me.lvwFiles.Name = "lvwFiles"
        Me.lvwFiles.Size = New System.Drawing.Size(480, 515)
        Me.lvwFiles.TabIndex = 0
        '
        'stsMain
        '
        Me.stsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.stsMain.Location = New System.Drawing.Point(0, 539)
        Me.stsMain.Name = "stsMain"
        Me.stsMain.Size = New System.Drawing.Size(784, 22)
        Me.stsMain.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imlTree
        '
        Me.imlTree.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlTree.ImageSize = New System.Drawing.Size(16, 16)
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.stsMain)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FolderUsage"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        Me.splMain.ResumeLayout(False)
        Me.cmnuFolders.ResumeLayout(False)
        Me.stsMain.ResumeLayout(False)
        Me.stsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnalyzeFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnalyzeComputer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilterOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSizeBytes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSizeKB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSizeMB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSizeGB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSizeTB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSizePB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSizeBytes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSizeKB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSizeMB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSizeGB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSizeTB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSizePB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddShellIntegration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveShellIntegration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents tvwFolders As System.Windows.Forms.TreeView
    Friend WithEvents cmnuFolders As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParentFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvwFiles As System.Windows.Forms.ListView
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents imlTree As System.Windows.Forms.ImageList
    Friend WithEvents dlgFolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents bgwAnalyze As System.ComponentModel.BackgroundWorker

End Class
