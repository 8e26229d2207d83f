''' <summary>
''' The main window: analyses a folder, or the whole computer, off the window's thread and shows
''' it in the folder tree and the file list. A folder given on the command line is analysed at
''' once.
''' </summary>
Public Class frmMain
    Implements IDisplayInformation

#Region "Private Member Variables"
    ''' <summary>
    ''' One instance is shared by the totals, both views and the filter dialog, which edits it in
    ''' place, so it is never replaced.
    ''' </summary>
    Private ReadOnly mDisplayFilter As New DisplayFilter
    ''' <summary>
    ''' In the order of the items of both size unit menus.
    ''' </summary>
    Private ReadOnly mSizeFormatters() As ISizeFormatter = {New ByteFormatter, New KilobyteFormatter,
        New MegabyteFormatter, New GigabyteFormatter, New TerabyteFormatter, New PetabyteFormatter}
    Private mFolderTreeView As FolderTreeView
    Private mFileListView As FileListView
    ''' <summary>
    ''' Stays Nothing until the first analysis, and it is set on the worker thread in
    ''' bgwAnalyze_DoWork.
    ''' </summary>
    Private mTopFolder As Folder
#End Region

#Region "IDisplayInformation"
    Public Sub UpdateStatusBar(pText As String) Implements IDisplayInformation.UpdateStatusBar
        ' bgwAnalyze_DoWork calls this from the worker thread, so the call is passed to the
        ' window's thread, and Invoke waits until it has run.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf UpdateStatusBar), pText)
        Else
            Me.lblStatus.Text = pText
            Me.stsMain.Refresh()
        End If
    End Sub

    Public Sub SelectFolder(pPath As String) Implements IDisplayInformation.SelectFolder
        mFolderTreeView.SelectNodeFromPath(pPath)
    End Sub

    Public Sub EnableControls(pEnabled As Boolean) Implements IDisplayInformation.EnableControls
        ' Only the menu and the split container are disabled, so the window can still be moved and
        ' repainted while the analysis runs.
        Me.mnuMain.Enabled = pEnabled
        Me.splMain.Enabled = pEnabled
    End Sub

    Public Sub SetCursor(pCursor As Cursor) Implements IDisplayInformation.SetCursor
        Me.Cursor = pCursor
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Runs a window command. An error is written to the event log and shown.
    ''' </summary>
    Private Sub RunCommand(pCommand As Action, <CallerMemberName> Optional pMethod As String = "")
        ' CallerMemberName fills pMethod with the calling handler's name, such as
        ' "mnuAnalyzeFolder_Click", and this name goes into the log entry.
        Try
            pCommand()
        Catch ex As Exception
            LogError.LogError(Me.GetType.Name, pMethod, ex.Message, pOutputMessage:=True)
        End Try
    End Sub

    ''' <summary>
    ''' Analyses the folder off the window's thread; Nothing analyses the computer.
    ''' </summary>
    Private Sub AnalyzeFolder(pPath As String)
        ' Controls stay disabled until bgwAnalyze_RunWorkerCompleted, so no second analysis can
        ' start while the worker is busy.
        EnableControls(False)
        SetCursor(Cursors.WaitCursor)
        ' Both views are emptied first so that nothing from the previous tree can be used while
        ' the new one is read.
        mFolderTreeView.Clear()
        mFileListView.Clear()
        Me.bgwAnalyze.RunWorkerAsync(pPath)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree keeping the selected folder; selecting it refills the list.
    ''' </summary>
    Private Sub RefreshFolders()
        ' Rebuilds the tree from mTopFolder with the current filter and formatters.
        mFolderTreeView.UpdateTreeView(mTopFolder, mFolderTreeView.GetSelectedFolderInTreeView().Folder, mDisplayFilter)
    End Sub

    ''' <summary>
    ''' Checks the chosen item of a size unit menu and returns its formatter.
    ''' </summary>
    Private Function SelectSizeFormatter(pMenuItem As ToolStripMenuItem) As ISizeFormatter
        ' The chosen item's siblings in the same menu give the index into mSizeFormatters. For
        ' example, the third item, MB, maps to MegabyteFormatter at index 2. Each item in that
        ' menu must be a ToolStripMenuItem for the loop's cast to succeed.
        Dim lItems As ToolStripItemCollection = pMenuItem.Owner.Items
        For Each lItem As ToolStripMenuItem In lItems
            lItem.Checked = lItem Is pMenuItem
        Next
        Return mSizeFormatters(lItems.IndexOf(pMenuItem))
    End Function
#End Region

#Region "Event Handlers"
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RunCommand(Sub()
                       ' Blank placeholders, one for each image of ImageSelector.
                       For lIndex As Integer = ImageSelector.cFolderImage To ImageSelector.cRecycleImage
                           Me.imlTree.Images.Add(New Drawing.Bitmap(16, 16))
                       Next
                       mFolderTreeView = New FolderTreeView(Me.tvwFolders, Me.imlTree, Me)
                       ' By default, folders show in megabytes and files in kilobytes, and the
                       ' matching menu items are checked.
                       mFolderTreeView.FolderSizeFormatter = SelectSizeFormatter(Me.mnuFolderSizeMB)
                       mFileListView = New FileListView(Me.lvwFiles, Me.imlTree, Me)
                       mFileListView.FileSizeFormatter = SelectSizeFormatter(Me.mnuFileSizeKB)
                       ' Only the first command-line argument is used, and only after both views
                       ' exist, because AnalyzeFolder clears them.
                       If My.Application.CommandLineArgs.Count > 0 Then
                           AnalyzeFolder(My.Application.CommandLineArgs(0))
                       End If
                   End Sub)
    End Sub

    Private Sub bgwAnalyze_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwAnalyze.DoWork
        Dim lFolder As Folder
        ' A Nothing argument comes from mnuAnalyzeComputer_Click and selects the whole computer.
        If e.Argument Is Nothing Then
            UpdateStatusBar("Analysing the computer...")
            ' The whole disk read happens here on the worker thread, which is what keeps the
            ' window responsive.
            lFolder = Folder.CreateComputer()
        Else
            UpdateStatusBar(String.Format("Analysing {0}...", e.Argument))
            lFolder = New Folder(Nothing, New DirectoryInfo(e.Argument))
        End If
        ' The constructors leave the totals at zero, so they are computed here before anything is
        ' shown.
        lFolder.UpdateTotals(mDisplayFilter)
        mTopFolder = lFolder
        ' The new root is passed both as the top folder and as the folder to select.
        mFolderTreeView.UpdateTreeView(lFolder, lFolder, mDisplayFilter)
    End Sub

    Private Sub bgwAnalyze_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwAnalyze.RunWorkerCompleted
        ' This runs on the window's thread. An exception thrown in DoWork arrives here as e.Error,
        ' and it is logged under "AnalyzeFolder" because no caller name is filled in here.
        UpdateStatusBar(String.Empty)
        EnableControls(True)
        SetCursor(Cursors.Default)
        If e.Error IsNot Nothing Then
            LogError.LogError(Me.GetType.Name, "AnalyzeFolder", e.Error.Message, pOutputMessage:=True)
        End If
    End Sub

    Private Sub mnuAnalyzeFolder_Click(sender As Object, e As EventArgs) Handles mnuAnalyzeFolder.Click
        RunCommand(Sub()
                       If Me.dlgFolderBrowser.ShowDialog(Me) = DialogResult.OK Then
                           AnalyzeFolder(Me.dlgFolderBrowser.SelectedPath)
                       End If
                   End Sub)
    End Sub

    Private Sub mnuAnalyzeComputer_Click(sender As Object, e As EventArgs) Handles mnuAnalyzeComputer.Click
        RunCommand(Sub() AnalyzeFolder(Nothing))
    End Sub

    Private Sub mnuFilterOptions_Click(sender As Object, e As EventArgs) Handles mnuFilterOptions.Click
        RunCommand(Sub()
                       Using lFilterOptions As New frmFilterOptions(mDisplayFilter)
                           If lFilterOptions.ShowDialog(Me) = DialogResult.OK Then
                               ' The totals are recomputed only after OK, and only once a tree has
                               ' been read.
                               If mTopFolder IsNot Nothing Then mTopFolder.UpdateTotals(mDisplayFilter)
                               RefreshFolders()
                           End If
                       End Using
                   End Sub)
    End Sub

    Private Sub mnuFolderSize_Click(sender As Object, e As EventArgs) Handles mnuFolderSizeBytes.Click,
        mnuFolderSizeKB.Click, mnuFolderSizeMB.Click, mnuFolderSizeGB.Click, mnuFolderSizeTB.Click, mnuFolderSizePB.Click
        RunCommand(Sub()
                       ' One handler serves all six items, and sender is the item that was
                       ' clicked.
                       mFolderTreeView.FolderSizeFormatter = SelectSizeFormatter(sender)
                       RefreshFolders()
                   End Sub)
    End Sub

    Private Sub mnuFileSize_Click(sender As Object, e As EventArgs) Handles mnuFileSizeBytes.Click,
        mnuFileSizeKB.Click, mnuFileSizeMB.Click, mnuFileSizeGB.Click, mnuFileSizeTB.Click, mnuFileSizePB.Click
        RunCommand(Sub()
                       mFileListView.FileSizeFormatter = SelectSizeFormatter(sender)
                       ' Refreshing the tree reselects the folder, and that refills the list in
                       ' the new units.
                       RefreshFolders()
                   End Sub)
    End Sub

    Private Sub mnuAddShellIntegration_Click(sender As Object, e As EventArgs) Handles mnuAddShellIntegration.Click
        RunCommand(Sub() Call New ShellIntegration().AddShellIntegration())
    End Sub

    Private Sub mnuRemoveShellIntegration_Click(sender As Object, e As EventArgs) Handles mnuRemoveShellIntegration.Click
        RunCommand(Sub() Call New ShellIntegration().RemoveShellIntegration())
    End Sub

    Private Sub tvwFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvwFolders.AfterSelect
        ' The node's Tag is passed to the list as it is.
        RunCommand(Sub() mFileListView.UpdateListView(e.Node.Tag, mDisplayFilter))
    End Sub

    Private Sub cmnuFolders_Opening(sender As Object, e As CancelEventArgs) Handles cmnuFolders.Opening
        ' The node under the mouse is selected before the menu opens, so the menu commands act on
        ' that node.
        RunCommand(Sub() mFolderTreeView.SelectClickedTreeViewNode())
    End Sub

    Private Sub mnuOpenFolder_Click(sender As Object, e As EventArgs) Handles mnuOpenFolder.Click
        RunCommand(Sub() mFolderTreeView.OpenSelectedFolder())
    End Sub

    Private Sub mnuParentFolder_Click(sender As Object, e As EventArgs) Handles mnuParentFolder.Click
        RunCommand(Sub() mFolderTreeView.SelectParentFolder())
    End Sub

    Private Sub mnuDeleteFolder_Click(sender As Object, e As EventArgs) Handles mnuDeleteFolder.Click
        RunCommand(Sub() mFolderTreeView.DeleteSelectedFolder(mFolderTreeView.GetSelectedFolderInTreeView().Folder, mTopFolder, mDisplayFilter))
    End Sub

    Private Sub mnuCopyToClipboard_Click(sender As Object, e As EventArgs) Handles mnuCopyToClipboard.Click
        RunCommand(Sub()
                       Dim lFolder As Folder = mFolderTreeView.GetSelectedFolderInTreeView().Folder
                       ' Nothing is copied when no folder is selected.
                       If lFolder IsNot Nothing Then
                           Clipboard.SetText(New ClipboardFolderFormatter().FormatFolderForClipboard(lFolder, mDisplayFilter, mFolderTreeView.FolderSizeFormatter))
                       End If
                   End Sub)
    End Sub

    Private Sub lvwFiles_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwFiles.ColumnClick
        ' A click on a column header sorts the list by that column.
        RunCommand(Sub() mFileListView.SortListView(e.Column))
    End Sub

    Private Sub lvwFiles_DoubleClick(sender As Object, e As EventArgs) Handles lvwFiles.DoubleClick
        RunCommand(Sub() mFileListView.StartActiveListViewItem())
    End Sub

    Private Sub lvwFiles_KeyDown(sender As Object, e As KeyEventArgs) Handles lvwFiles.KeyDown
        RunCommand(Sub()
                       ' Only the Delete key acts. Other keys return at once.
                       If e.KeyCode <> Keys.Delete Then Return
                       mFileListView.DeleteSelectedFiles()
                       Dim lFolder As Folder = mFolderTreeView.GetSelectedFolderInTreeView().Folder
                       ' A successful file delete marks its folder IsModified. Only then are the
                       ' totals recomputed from the top, which also clears the flag, and the tree
                       ' rebuilt.
                       If lFolder IsNot Nothing AndAlso lFolder.IsModified Then
                           mTopFolder.UpdateTotals(mDisplayFilter)
                           RefreshFolders()
                       End If
                   End Sub)
    End Sub
#End Region

End Class
