''' <summary>
''' Starts the program as its start does, with a folder as the argument, and uses its window.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Starts the program with pArgs, runs pUse on the main window once the analysis is done,
    ''' then closes the window.
    ''' </summary>
    Private Shared Sub UseWindow(pArgs As String(), pUse As Action(Of frmMain))
        ' Set by the Tick handler on the window thread and rethrown here, with its original stack,
        ' after the program's run has ended.
        Dim lError As Exception = Nothing
        UiThread.Run(
            Sub()
                ' A Forms timer ticks on the thread whose message loop runs, so its Tick handler
                ' runs on the window thread once Application.Run starts the loop below.
                Dim lTimer As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler lTimer.Tick,
                    Sub()
                        ' Mono keeps the windows of earlier tests in OpenForms.
                        Dim lWindow As frmMain = Application.OpenForms.OfType(Of frmMain).LastOrDefault()
                        ' A frmMain exists, its background analysis is no longer busy and its main
                        ' menu is enabled again; together these are taken as the analysis being
                        ' finished.
                        If lWindow Is Nothing OrElse lWindow.bgwAnalyze.IsBusy OrElse Not lWindow.mnuMain.Enabled Then Return
                        ' Stopping first keeps pUse from running twice when it pumps messages
                        ' itself, for example while a modal dialog is open.
                        lTimer.Stop()
                        ' The failure is kept rather than thrown, so the window is still closed
                        ' and the run below can end.
                        Try
                            pUse(lWindow)
                        Catch ex As Exception
                            lError = ex
                        End Try
                        ' Closing the main window is what lets Application.Run return; otherwise
                        ' UiThread.Run would wait until its 60-second limit fails the test.
                        lWindow.Close()
                    End Sub
                lTimer.Start()
                ' Runs the program's own application start with pArgs, on the window thread, until
                ' its main window closes.
                Global.ElraVan.FolderUsage.My.MyProject.Application.Run(pArgs)
            End Sub)
        If lError IsNot Nothing Then ExceptionDispatchInfo.Capture(lError).Throw()
    End Sub

    <Fact>
    Public Sub StartingWithAFolderAnalysesAndShowsIt()
        Using lTree As New TestTree
            UseWindow({lTree.Root},
                Sub(pWindow)
                    Dim lRootNode As TreeNode = pWindow.tvwFolders.Nodes(0)
                    Assert.Equal(lTree.Root, CType(lRootNode.Tag, Folder).Path)
                    Assert.Same(lRootNode, pWindow.tvwFolders.SelectedNode)
                    ' The folder sizes start in megabytes: 3150 bytes / 1048576 = 0.003, shown as
                    ' "0.00 MB".
                    Assert.EndsWith(" (0.00 MB)", lRootNode.Text)
                    ' With the default filter, all three subfolders (docs, empty and link) are
                    ' shown.
                    Assert.Equal(3, lRootNode.Nodes.Count)
                    ' The list holds the three subfolders and a.txt.
                    Assert.Equal(4, pWindow.lvwFiles.Items.Count)
                    Assert.Equal("", pWindow.lblStatus.Text)
                    Assert.Equal(Cursors.Default, pWindow.Cursor)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TreeNodesGetTheImagesOfImageSelector()
        Using lTree As New TestTree
            UseWindow({lTree.Root},
                Sub(pWindow)
                    ' cRecycleImage is expected to be the last index of the tree's image list.
                    Assert.Equal(ImageSelector.cRecycleImage + 1, pWindow.imlTree.Images.Count)
                    Dim lRootNode As TreeNode = pWindow.tvwFolders.Nodes(0)
                    Assert.Equal(ImageSelector.cFolderImage, lRootNode.ImageIndex)
                    Assert.Equal(ImageSelector.cOpenFolderImage, lRootNode.SelectedImageIndex)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickingAFolderRowSelectsItInTheTree()
        Using lTree As New TestTree
            UseWindow({lTree.Root},
                Sub(pWindow)
                    Dim lRow As ListViewItem = pWindow.lvwFiles.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "docs")
                    lRow.Selected = True
                    ' OnDoubleClick is protected, so it is called through reflection. This raises
                    ' DoubleClick for the selected docs row as a user's double-click would.
                    GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pWindow.lvwFiles, {EventArgs.Empty})
                    Assert.Equal(IO.Path.Combine(lTree.Root, "docs"), CType(pWindow.tvwFolders.SelectedNode.Tag, Folder).Path)
                    ' The list now shows the contents of docs: its folder first, then its file.
                    Assert.Equal({"old", "report.doc"}, pWindow.lvwFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingASizeUnitRelabelsTheTreeAndTheList()
        Using lTree As New TestTree
            UseWindow({lTree.Root},
                Sub(pWindow)
                    pWindow.mnuFolderSizeBytes.PerformClick()
                    Assert.EndsWith(" (3150)", pWindow.tvwFolders.Nodes(0).Text)
                    Assert.True(pWindow.mnuFolderSizeBytes.Checked)
                    ' Only one folder size unit is checked at a time.
                    Assert.False(pWindow.mnuFolderSizeMB.Checked)
                    pWindow.mnuFileSizeBytes.PerformClick()
                    Dim lDocs As ListViewItem = pWindow.lvwFiles.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "docs")
                    ' The file size unit applies to the list's size column, so docs now shows its
                    ' 3050 bytes.
                    Assert.Equal("3050", lDocs.SubItems(FileListView.cSizeColPos).Text)
                    Assert.True(pWindow.mnuFileSizeBytes.Checked)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub OkInTheFilterOptionsRecomputesTheTotalsAndRebuildsTheTree()
        Using lTree As New TestTree
            UseWindow({lTree.Root},
                Sub(pWindow)
                    pWindow.mnuFolderSizeBytes.PerformClick()
                    ' The dialog is modal: a timer answers it.
                    Dim lTimer As New Windows.Forms.Timer With {.Interval = 100}
                    AddHandler lTimer.Tick,
                        Sub()
                            Dim lDialog As frmFilterOptions = Application.OpenForms.OfType(Of frmFilterOptions).LastOrDefault()
                            If lDialog Is Nothing OrElse Not lDialog.Visible Then Return
                            lTimer.Stop()
                            lDialog.chkRegEx.Checked = True
                            ' Only .txt files count now: a.txt 100 + x.txt 50 = 150, and docs
                            ' keeps only the 50 of old\x.txt.
                            lDialog.cboRegEx.Text = "\.txt$"
                            ' With this option, empty and link have no visible files and drop out
                            ' of both the tree and the list.
                            lDialog.chkOnlyFoldersWithVisibleFiles.Checked = True
                            lDialog.cmdOK.PerformClick()
                        End Sub
                    lTimer.Start()
                    pWindow.mnuFilterOptions.PerformClick()
                    Dim lRootNode As TreeNode = pWindow.tvwFolders.Nodes(0)
                    Assert.EndsWith(" (150)", lRootNode.Text)
                    Assert.Equal({"docs (50)"}, lRootNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                    Assert.Same(lRootNode, pWindow.tvwFolders.SelectedNode)
                    Assert.Equal({"docs", "a.txt"}, pWindow.lvwFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CopyToClipboardPutsTheSelectedFoldersTreeThere()
        Using lTree As New TestTree
            UseWindow({lTree.Root},
                Sub(pWindow)
                    pWindow.mnuFolderSizeBytes.PerformClick()
                    ' The copy is taken with byte sizes, so the lines carry plain byte counts.
                    pWindow.mnuCopyToClipboard.PerformClick()
                    Dim lLines As String() = Clipboard.GetText().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                    Assert.EndsWith(" (3150)", lLines(0))
                    Assert.Contains(vbTab & "docs (3050)", lLines)
                    Assert.Contains(vbTab & vbTab & "old (50)", lLines)
                    ' The three lines above are asserted. Under the default filter the selected
                    ' root's text has two more folder lines, five in all.
                    Assert.Equal(5, lLines.Length)
                End Sub)
        End Using
    End Sub

End Class
