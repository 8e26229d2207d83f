<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test reads a fresh TestTree. The root holds one 100-byte file and the folders docs, link
''' and empty. docs holds a 3000-byte file and the folder old, which holds one 50-byte file.
''' </summary>
Public Class FolderTests

    <Fact>
    Public Sub ReadingATreeTotalsItsSubtreeAndListsALinkWithoutDescending()
        Using lTree As New TestTree
            Dim lRoot As Folder = lTree.Read()
            Assert.True(lRoot.Analyzed)
            ' 3150 is 100 + 3000 + 50, and the 4 subfolders are docs, old, link and empty.
            Assert.Equal(3150L, lRoot.Size)
            Assert.Equal(3, lRoot.FileCount)
            Assert.Equal(4, lRoot.TotalNumberOfSubFolders)
            Dim lDocs As Folder = TestTree.Child(lRoot, "docs")
            Assert.Equal(3050L, lDocs.Size)
            Assert.Equal(1, lDocs.TotalNumberOfSubFolders)
            Assert.Same(lRoot, lDocs.ParentFolder)
            Assert.Equal(IO.Path.Combine(lTree.Root, "docs"), lDocs.Path)
            Dim lLink As Folder = TestTree.Child(lRoot, "link")
            ' The link is a reparse point, so it is listed but not read, and its size stays 0.
            Assert.False(lLink.Analyzed)
            Assert.Empty(lLink.Files)
            Assert.Equal(0L, lLink.Size)
        End Using
    End Sub

    <Fact>
    Public Sub AFolderThatCannotBeReadKeepsTheReason()
        ' A new GUID name under the temp folder does not exist, so GetAttributes throws inside the
        ' constructor.
        Dim lFolder As New Folder(Nothing, New IO.DirectoryInfo(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))))
        Assert.False(lFolder.Analyzed)
        Assert.NotEmpty(lFolder.Information)
    End Sub

    <Fact>
    Public Sub TotalsCountOnlyTheFilesTheFilterShowsAndFollowAChangedFilter()
        Using lTree As New TestTree
            Dim lFilter As New DisplayFilter With {.RegExEnabled = True, .RegExValue = "\.txt$", .FoldersWithVisibleFiles = True}
            Dim lRoot As Folder = lTree.Read(lFilter)
            ' The "\.txt$" pattern keeps the 100-byte and 50-byte files and hides the 3000-byte
            ' one in docs.
            Assert.Equal(150L, lRoot.Size)
            Assert.Equal(2, lRoot.FileCount)
            Assert.True(lFilter.DisplayThisFolder(TestTree.Child(lRoot, "docs")))
            ' With FoldersWithVisibleFiles set, docs is shown because old has a visible file, and
            ' empty is hidden.
            Assert.False(lFilter.DisplayThisFolder(TestTree.Child(lRoot, "empty")))
            ' Each file's cached answer is cleared, so the new pattern counts.
            lFilter.RegExValue = "\.doc$"
            lRoot.UpdateTotals(lFilter)
            ' After the pattern changes to "\.doc$", only the 3000-byte file counts.
            Assert.Equal(3000L, lRoot.Size)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAFileLeavesTheRestInTheTotals()
        Using lTree As New TestTree
            Dim lRoot As Folder = lTree.Read()
            Dim lDocs As Folder = TestTree.Child(lRoot, "docs")
            Dim lReport As File = lDocs.Files.Single()
            Assert.True(lReport.DeleteFile())
            Assert.True(lReport.Deleted)
            Assert.False(IO.File.Exists(lReport.FullName))
            ' Deleting a file only flags its folder, and the totals change when UpdateTotals runs.
            Assert.True(lDocs.IsModified)
            lRoot.UpdateTotals(New DisplayFilter)
            Assert.False(lDocs.IsModified)
            ' The 3000-byte file is gone, so 100 + 50 remain.
            Assert.Equal(150L, lRoot.Size)
            Assert.Equal(2, lRoot.FileCount)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedFileDeleteSaysWhyAndKeepsTheFile()
        Using lTree As New TestTree
            Dim lRoot As Folder = lTree.Read()
            Dim lFile As File = lRoot.Files.Single()
            ' A folder now stands where the file was.
            IO.File.Delete(lFile.FullName)
            ' A folder at the file's path makes the file delete fail.
            IO.Directory.CreateDirectory(lFile.FullName)
            Assert.False(lFile.DeleteFile())
            Assert.False(lFile.Deleted)
            Assert.NotEmpty(lFile.Information)
            ' A failed delete does not flag the folder.
            Assert.False(lRoot.IsModified)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAFolderRemovesItAndItsTotalsFromTheAncestors()
        Using lTree As New TestTree
            Dim lRoot As Folder = lTree.Read()
            Dim lDocs As Folder = TestTree.Child(lRoot, "docs")
            Dim lOld As Folder = TestTree.Child(lDocs, "old")
            Assert.True(lOld.DeleteFolder())
            Assert.True(lOld.Deleted)
            Assert.False(IO.Directory.Exists(lOld.Path))
            Assert.True(lDocs.IsModified)
            ' The totals change at once without UpdateTotals: 3150 − 50, 3 − 1 files and 4 − 1
            ' subfolders.
            Assert.Equal(3100L, lRoot.Size)
            Assert.Equal(2, lRoot.FileCount)
            Assert.Equal(3, lRoot.TotalNumberOfSubFolders)
            Assert.Equal(0, lDocs.TotalNumberOfSubFolders)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedFolderDeleteSaysWhy()
        Using lTree As New TestTree
            Dim lRoot As Folder = lTree.Read()
            Dim lEmpty As Folder = TestTree.Child(lRoot, "empty")
            ' The folder is removed behind the tree's back, so Directory.Delete throws and the
            ' totals stay as they were.
            IO.Directory.Delete(lEmpty.Path)
            Assert.False(lEmpty.DeleteFolder())
            Assert.False(lEmpty.Deleted)
            Assert.NotEmpty(lEmpty.Information)
            Assert.Equal(4, lRoot.TotalNumberOfSubFolders)
        End Using
    End Sub

End Class
