''' <summary>
''' The tree, the list, the size units and the clipboard text, on controls of a shown form.
''' </summary>
Public Class ViewTests
    Implements IDisposable

    ''' <summary>
    ''' The form and both controls are created inside UiThread.Run in New and disposed there in
    ''' Dispose, so each test touches them only from inside UiThread.Run.
    ''' </summary>
    Private mForm As Form
    Private mTreeView As TreeView
    Private mListView As ListView
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own folder
    ''' tree, deleted in Dispose.
    ''' </summary>
    Private ReadOnly mTree As New TestTree

    Public Sub New()
        UiThread.Run(Sub()
                         mForm = New Form
                         mTreeView = New TreeView
                         mListView = New ListView
                         mForm.Controls.Add(mTreeView)
                         mForm.Controls.Add(mListView)
                         ' Showing the form creates the controls' handles, so node selection and
                         ' list items behave as they do in a shown window.
                         mForm.Show()
                     End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed on the thread that made it; the tree is deleted afterwards.
        UiThread.Run(AddressOf mForm.Dispose)
        mTree.Dispose()
    End Sub

    ''' <summary>
    ''' Each call builds a FolderTreeView over the same mTreeView, with byte labels such as "docs
    ''' (3050)", so later calls redraw the tree the earlier one filled.
    ''' </summary>
    Private Function ShowTree(pRoot As Folder, pSelect As Folder, pFilter As DisplayFilter) As FolderTreeView
        Dim lTreeView As New FolderTreeView(mTreeView, New ImageList, Nothing) With {.FolderSizeFormatter = New ByteFormatter}
        lTreeView.UpdateTreeView(pRoot, pSelect, pFilter)
        Return lTreeView
    End Function

    ''' <summary>
    ''' Gives the first-column texts in the list's current display order, which is how the sort
    ''' checks read the rows.
    ''' </summary>
    Private Function RowNames() As String()
        Return mListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub TheTreeLabelsEachShownFolderAndMarksAnError()
        UiThread.Run(
            Sub()
                Dim lRoot As Folder = mTree.Read()
                Dim lFilter As New DisplayFilter With {.FoldersWithVisibleFiles = True}
                ' With the default filter from Read the root would also list empty and link;
                ' totals are recomputed for this filter before the tree is shown.
                lRoot.UpdateTotals(lFilter)
                ShowTree(lRoot, lRoot, lFilter)
                Dim lRootNode As TreeNode = mTreeView.Nodes.Cast(Of TreeNode).Single()
                ' 3150 = 100 (a.txt) + 3000 (report.doc) + 50 (x.txt); docs gets 3000 + 50 = 3050.
                Assert.Equal(lRoot.Name & " (3150)", lRootNode.Text)
                Assert.Same(lRootNode, mTreeView.SelectedNode)
                Assert.Equal({"docs (3050)"}, lRootNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                Assert.Equal("old (50)", lRootNode.Nodes(0).Nodes(0).Text)

                ' A DirectoryInfo over the file a.txt cannot be read as a folder, and its node is
                ' expected in red.
                Dim lNotAFolder As New Folder(Nothing, New IO.DirectoryInfo(IO.Path.Combine(mTree.Root, "a.txt")))
                ShowTree(lNotAFolder, lNotAFolder, lFilter)
                Assert.Equal(Drawing.Color.Red, mTreeView.Nodes(0).ForeColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub AfterAFolderDeleteTheNearestRemainingAncestorIsSelected()
        UiThread.Run(
            Sub()
                ' A sibling whose name begins the deleted folder's name is not its ancestor.
                IO.Directory.CreateDirectory(IO.Path.Combine(mTree.Root, "docs", "ol"))
                Dim lRoot As Folder = mTree.Read()
                Dim lDocs As Folder = TestTree.Child(lRoot, "docs")
                Dim lOld As Folder = TestTree.Child(lDocs, "old")
                Dim lTreeView As FolderTreeView = ShowTree(lRoot, lOld, New DisplayFilter)
                Assert.Same(lOld, mTreeView.SelectedNode.Tag)
                ' Removing old takes its 50 bytes out of docs, so the label below drops from 3050
                ' to 3000.
                lOld.DeleteFolder()
                ' The selection passed in is the deleted folder, so the view has to fall back to
                ' an ancestor that is still shown.
                lTreeView.UpdateTreeView(lRoot, lOld, New DisplayFilter)
                Assert.Same(lDocs, mTreeView.SelectedNode.Tag)
                Assert.Equal("docs (3000)", mTreeView.SelectedNode.Text)
                lTreeView.SelectParentFolder()
                Assert.Same(lRoot, mTreeView.SelectedNode.Tag)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheListShowsSubfoldersThenFilesAndSortsBySizeInBytes()
        UiThread.Run(
            Sub()
                Dim lRoot As Folder = mTree.Read()
                ' The kilobyte column shows whole kilobytes: 3050 bytes / 1024 = 2.98, shown as "2
                ' kB".
                Dim lList As New FileListView(mListView, New ImageList, Nothing) With {.FileSizeFormatter = New KilobyteFormatter}
                lList.UpdateListView(lRoot, New DisplayFilter)
                ' The three subfolders come first, so the file a.txt is row 3.
                Assert.Equal("a.txt", mListView.Items(3).Text)
                Dim lDocs As ListViewItem = mListView.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "docs")
                Assert.Equal({"docs", "2 kB", "3050", "1", "2", "Folder", ""}, lDocs.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                Dim lLink As ListViewItem = mListView.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "link")
                ' The link row has no byte count.
                Assert.Equal("", lLink.SubItems(FileListView.cSizeInBytesColPos).Text)
                Assert.Equal("File", mListView.Items(3).SubItems(FileListView.cItemType).Text)

                ' The first sort by size puts the largest first: docs (3050), then a.txt (100).
                lList.SortListView(FileListView.cSizeColPos)
                Assert.Equal({"docs", "a.txt"}, RowNames().Take(2))
                ' Sorting the same column again reverses the order, so the two sized rows end the
                ' list in rising order.
                lList.SortListView(FileListView.cSizeColPos)
                Assert.Equal({"a.txt", "docs"}, RowNames().Skip(2))
                ' The name column sorts as text, ignoring case.
                lList.SortListView(FileListView.cNameColPos)
                ' After the two size sorts, the name column is expected in reverse alphabetical
                ' order.
                Assert.Equal({"link", "empty", "docs", "a.txt"}, RowNames().Take(4))
            End Sub)
    End Sub

    <Fact>
    Public Sub EachSizeUnitFormatsTheBytes()
        ' The invariant culture fixes "." as the decimal separator in the expected strings; it is
        ' set on the test's own thread.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        ' 1536 × 1024⁴ is 1.5 × 1024⁵. Each unit divides by 1024 once more, so kB gives the whole
        ' number 1649267441664 and PB gives 1.50.
        Dim lSize As Long = 1536L * 1024 * 1024 * 1024 * 1024
        Assert.Equal("1688849860263936", New ByteFormatter().FormatSize(lSize))
        Assert.Equal("1649267441664 kB", New KilobyteFormatter().FormatSize(lSize))
        Assert.Equal("1610612736.00 MB", New MegabyteFormatter().FormatSize(lSize))
        Assert.Equal("1572864.00 GB", New GigabyteFormatter().FormatSize(lSize))
        Assert.Equal("1536.00 TB", New TerabyteFormatter().FormatSize(lSize))
        Assert.Equal("1.50 PB", New PetabyteFormatter().FormatSize(lSize))
    End Sub

    <Fact>
    Public Sub TheClipboardTextIndentsTheShownFoldersByTabs()
        ' No control is used here, so the test runs on its own thread rather than through
        ' UiThread.
        Dim lRoot As Folder = mTree.Read()
        Dim lFilter As New DisplayFilter With {.FoldersWithVisibleFiles = True}
        lRoot.UpdateTotals(lFilter)
        Dim lText As String = New ClipboardFolderFormatter().FormatFolderForClipboard(lRoot, lFilter, New ByteFormatter)
        ' The empty last element makes the expected text end with a newline after "old (50)".
        Dim lExpected As String = String.Join(Environment.NewLine, {lRoot.Name & " (3150)", vbTab & "docs (3050)", vbTab & vbTab & "old (50)", ""})
        Assert.Equal(lExpected, lText)
        ' UpdateTotals is not called again, so the root's total must fall from 3150 to 100 through
        ' DeleteFolder itself.
        TestTree.Child(lRoot, "docs").DeleteFolder()
        Assert.Equal(lRoot.Name & " (100)" & Environment.NewLine, New ClipboardFolderFormatter().FormatFolderForClipboard(lRoot, lFilter, New ByteFormatter))
    End Sub

End Class
