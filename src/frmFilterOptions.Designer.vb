<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilterOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFilterOptions))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboRegEx = New System.Windows.Forms.ComboBox()
        Me.chkRegEx = New System.Windows.Forms.CheckBox()
        Me.txtLargerThan = New System.Windows.Forms.TextBox()
        Me.txtSmallerThan = New System.Windows.Forms.TextBox()
        Me.chkLargerThan = New System.Windows.Forms.CheckBox()
        Me.chkSmallerThan = New System.Windows.Forms.CheckBox()
        Me.chkOnlyFoldersWithVisibleFiles = New System.Windows.Forms.CheckBox()
        Me.chkCreatedAfter = New System.Windows.Forms.CheckBox()
        Me.dtpCreatedAfter = New System.Windows.Forms.DateTimePicker()
        Me.chkCreatedBefore = New System.Windows.Forms.CheckBox()
        Me.dtpCreatedBefore = New System.Windows.Forms.DateTimePicker()
        Me.chkModifiedAfter = New System.Windows.Forms.CheckBox()
        Me.dtpModifiedAfter = New System.Windows.Forms.DateTimePicker()
        Me.chkAccessedAfter = New System.Windows.Forms.CheckBox()
        Me.dtpAccessedAfter = New System.Windows.Forms.DateTimePicker()
        Me.chkModifiedBefore = New System.Windows.Forms.CheckBox()
        Me.dtpModifiedBefore = New System.Windows.Forms.DateTimePicker()
        Me.chkAccessedBefore = New System.Windows.Forms.CheckBox()
        Me.dtpAccessedBefore = New System.Windows.Forms.DateTimePicker()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cboRegEx)
        Me.GroupBox1.Controls.Add(Me.chkRegEx)
        Me.GroupBox1.Controls.Add(Me.txtLargerThan)
        Me.GroupBox1.Controls.Add(Me.txtSmallerThan)
        Me.GroupBox1.Controls.Add(Me.chkLargerThan)
        Me.GroupBox1.Controls.Add(Me.chkSmallerThan)
        Me.GroupBox1.Controls.Add(Me.chkCreatedAfter)
        Me.GroupBox1.Controls.Add(Me.dtpCreatedAfter)
        Me.GroupBox1.Controls.Add(Me.chkCreatedBefore)
        Me.GroupBox1.Controls.Add(Me.dtpCreatedBefore)
        Me.GroupBox1.Controls.Add(Me.chkModifiedAfter)
        Me.GroupBox1.Controls.Add(Me.dtpModifiedAfter)
        Me.GroupBox1.Controls.Add(Me.chkAccessedAfter)
        Me.GroupBox1.Controls.Add(Me.dtpAccessedAfter)
        Me.GroupBox1.Controls.Add(Me.chkModifiedBefore)
        Me.GroupBox1.Controls.Add(Me.dtpModifiedBefore)
        Me.GroupBox1.Controls.Add(Me.chkAccessedBefore)
        Me.GroupBox1.Controls.Add(Me.dtpAccessedBefore)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 237)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File filters"
        '
        'cboRegEx
        '
        Me.cboRegEx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRegEx.Enabled = False
        Me.cboRegEx.FormattingEnabled = True
        Me.cboRegEx.Location = New System.Drawing.Point(190, 201)
        Me.cboRegEx.Name = "cboRegEx"
        Me.cboRegEx.Size = New System.Drawing.Size(207, 21)
        Me.cboRegEx.TabIndex = 17
        '
        'chkRegEx
        '
        Me.chkRegEx.AutoSize = True
        Me.chkRegEx.Location = New System.Drawing.Point(6, 203)
        Me.chkRegEx.Name = "chkRegEx"
        Me.chkRegEx.Size = New System.Drawing.Size(58, 17)
        Me.chkRegEx.TabIndex = 16
        Me.chkRegEx.Text = "RegEx"
        Me.chkRegEx.UseVisualStyleBackColor = True
        '
        'txtLargerThan
        '
        Me.txtLargerThan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLargerThan.Enabled = False
        Me.txtLargerThan.Location = New System.Drawing.Point(190, 178)
        Me.txtLargerThan.Name = "txtLargerThan"
        Me.txtLargerThan.Size = New System.Drawing.Size(207, 20)
        Me.txtLargerThan.TabIndex = 15
        '
        'txtSmallerThan
        '
        Me.txtSmallerThan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmallerThan.Enabled = False
        Me.txtSmallerThan.Location = New System.Drawing.Point(190, 155)
        Me.txtSmallerThan.Name = "txtSmallerThan"
        Me.txtSmallerThan.Size = New System.Drawing.Size(207, 20)
        Me.txtSmallerThan.TabIndex = 13
        '
        'chkLargerThan
        '
        Me.chkLargerThan.AutoSize = True
        Me.chkLargerThan.Location = New System.Drawing.Point(6, 180)
        Me.chkLargerThan.Name = "chkLargerThan"
        Me.chkLargerThan.Size = New System.Drawing.Size(142, 17)
        Me.chkLargerThan.TabIndex = 14
        Me.chkLargerThan.Text = "Only files larger than (kb)"
        Me.chkLargerThan.UseVisualStyleBackColor = True
        '
        'chkSmallerThan
        '
        Me.chkSmallerThan.AutoSize = True
        Me.chkSmallerThan.Location = New System.Drawing.Point(6, 157)
        Me.chkSmallerThan.Name = "chkSmallerThan"
        Me.chkSmallerThan.Size = New System.Drawing.Size(148, 17)
        Me.chkSmallerThan.TabIndex = 12
        Me.chkSmallerThan.Text = "Only files smaller than (kb)"
        Me.chkSmallerThan.UseVisualStyleBackColor = True
        '
        'chkOnlyFoldersWithVisibleFiles
        '
        Me.chkOnlyFoldersWithVisibleFiles.AutoSize = True
        Me.chkOnlyFoldersWithVisibleFiles.Location = New System.Drawing.Point(6, 19)
        Me.chkOnlyFoldersWithVisibleFiles.Name = "chkOnlyFoldersWithVisibleFiles"
        Me.chkOnlyFoldersWithVisibleFiles.Size = New System.Drawing.Size(156, 17)
        Me.chkOnlyFoldersWithVisibleFiles.TabIndex = 0
        Me.chkOnlyFoldersWithVisibleFiles.Text = "Only folders with visible files"
        Me.chkOnlyFoldersWithVisibleFiles.UseVisualStyleBackColor = True
        '
        'chkCreatedAfter
        '
        Me.chkCreatedAfter.AutoSize = True
        Me.chkCreatedAfter.Location = New System.Drawing.Point(6, 42)
        Me.chkCreatedAfter.Name = "chkCreatedAfter"
        Me.chkCreatedAfter.Size = New System.Drawing.Size(131, 17)
        Me.chkCreatedAfter.TabIndex = 2
        Me.chkCreatedAfter.Text = "Only files created after"
        Me.chkCreatedAfter.UseVisualStyleBackColor = True
        '
        'dtpCreatedAfter
        '
        Me.dtpCreatedAfter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpCreatedAfter.Enabled = False
        Me.dtpCreatedAfter.Location = New System.Drawing.Point(190, 40)
        Me.dtpCreatedAfter.Name = "dtpCreatedAfter"
        Me.dtpCreatedAfter.Size = New System.Drawing.Size(207, 20)
        Me.dtpCreatedAfter.TabIndex = 3
        '
        'chkCreatedBefore
        '
        Me.chkCreatedBefore.AutoSize = True
        Me.chkCreatedBefore.Location = New System.Drawing.Point(6, 19)
        Me.chkCreatedBefore.Name = "chkCreatedBefore"
        Me.chkCreatedBefore.Size = New System.Drawing.Size(140, 17)
        Me.chkCreatedBefore.TabIndex = 0
        Me.chkCreatedBefore.Text = "Only files created before"
        Me.chkCreatedBefore.UseVisualStyleBackColor = True
        '
        'dtpCreatedBefore
        '
        Me.dtpCreatedBefore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpCreatedBefore.Enabled = False
        Me.dtpCreatedBefore.Location = New System.Drawing.Point(190, 17)
        Me.dtpCreatedBefore.Name = "dtpCreatedBefore"
        Me.dtpCreatedBefore.Size = New System.Drawing.Size(207, 20)
        Me.dtpCreatedBefore.TabIndex = 1
        '
        'chkModifiedAfter
        '
        Me.chkModifiedAfter.AutoSize = True
        Me.chkModifiedAfter.Location = New System.Drawing.Point(6, 134)
        Me.chkModifiedAfter.Name = "chkModifiedAfter"
        Me.chkModifiedAfter.Size = New System.Drawing.Size(134, 17)
        Me.chkModifiedAfter.TabIndex = 10
        Me.chkModifiedAfter.Text = "Only files modified after"
        Me.chkModifiedAfter.UseVisualStyleBackColor = True
        '
        'dtpModifiedAfter
        '
        Me.dtpModifiedAfter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpModifiedAfter.Enabled = False
        Me.dtpModifiedAfter.Location = New System.Drawing.Point(190, 132)
        Me.dtpModifiedAfter.Name = "dtpModifiedAfter"
        Me.dtpModifiedAfter.Size = New System.Drawing.Size(207, 20)
        Me.dtpModifiedAfter.TabIndex = 11
        '
        'chkAccessedAfter
        '
        Me.chkAccessedAfter.AutoSize = True
        Me.chkAccessedAfter.Location = New System.Drawing.Point(6, 88)
        Me.chkAccessedAfter.Name = "chkAccessedAfter"
        Me.chkAccessedAfter.Size = New System.Drawing.Size(141, 17)
        Me.chkAccessedAfter.TabIndex = 6
        Me.chkAccessedAfter.Text = "Only files accessed after"
        Me.chkAccessedAfter.UseVisualStyleBackColor = True
        '
        'dtpAccessedAfter
        '
        Me.dtpAccessedAfter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpAccessedAfter.Enabled = False
        Me.dtpAccessedAfter.Location = New System.Drawing.Point(190, 86)
        Me.dtpAccessedAfter.Name = "dtpAccessedAfter"
        Me.dtpAccessedAfter.Size = New System.Drawing.Size(207, 20)
        Me.dtpAccessedAfter.TabIndex = 7
        '
        'chkModifiedBefore
        '
        Me.chkModifiedBefore.AutoSize = True
        Me.chkModifiedBefore.Location = New System.Drawing.Point(6, 111)
        Me.chkModifiedBefore.Name = "chkModifiedBefore"
        Me.chkModifiedBefore.Size = New System.Drawing.Size(143, 17)
        Me.chkModifiedBefore.TabIndex = 8
        Me.chkModifiedBefore.Text = "Only files modified before"
        Me.chkModifiedBefore.UseVisualStyleBackColor = True
        '
        'dtpModifiedBefore
        '
        Me.dtpModifiedBefore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpModifiedBefore.Enabled = False
        Me.dtpModifiedBefore.Location = New System.Drawing.Point(190, 109)
        Me.dtpModifiedBefore.Name = "dtpModifiedBefore"
        Me.dtpModifiedBefore.Size = New System.Drawing.Size(207, 20)
        Me.dtpModifiedBefore.TabIndex = 9
        '
        'chkAccessedBefore
        '
        Me.chkAccessedBefore.AutoSize = True
        Me.chkAccessedBefore.Location = New System.Drawing.Point(6, 65)
        Me.chkAccessedBefore.Name = "chkAccessedBefore"
        Me.chkAccessedBefore.Size = New System.Drawing.Size(150, 17)
        Me.chkAccessedBefore.TabIndex = 4
        Me.chkAccessedBefore.Text = "Only files accessed before"
        Me.chkAccessedBefore.UseVisualStyleBackColor = True
        '
        'dtpAccessedBefore
        '
        Me.dtpAccessedBefore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpAccessedBefore.Enabled = False
        Me.dtpAccessedBefore.Location = New System.Drawing.Point(190, 63)
        Me.dtpAccessedBefore.Name = "dtpAccessedBefore"
        Me.dtpAccessedBefore.Size = New System.Drawing.Size(207, 20)
        Me.dtpAccessedBefore.TabIndex = 5
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(340, 323)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(259, 323)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkOnlyFoldersWithVisibleFiles)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 256)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(403, 55)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Folder filters"
        '
        'frmFilterOptions
        '
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(427, 358)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(443, 394)
        Me.Name = "frmFilterOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Filter options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkAccessedBefore As System.Windows.Forms.CheckBox
    Friend WithEvents dtpAccessedBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkModifiedBefore As System.Windows.Forms.CheckBox
    Friend WithEvents dtpModifiedBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkAccessedAfter As System.Windows.Forms.CheckBox
    Friend WithEvents dtpAccessedAfter As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkModifiedAfter As System.Windows.Forms.CheckBox
    Friend WithEvents dtpModifiedAfter As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkCreatedAfter As System.Windows.Forms.CheckBox
    Friend WithEvents dtpCreatedAfter As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkCreatedBefore As System.Windows.Forms.CheckBox
    Friend WithEvents dtpCreatedBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkOnlyFoldersWithVisibleFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkSmallerThan As System.Windows.Forms.CheckBox
    Friend WithEvents chkLargerThan As System.Windows.Forms.CheckBox
    Friend WithEvents txtLargerThan As System.Windows.Forms.TextBox
    Friend WithEvents txtSmallerThan As System.Windows.Forms.TextBox
    Friend WithEvents chkRegEx As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cboRegEx As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
