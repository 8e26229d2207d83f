''' <summary>
''' A folder tree made in the temp folder for one test and removed on Dispose:
''' a.txt (100 bytes), docs\report.doc (3000), docs\old\x.txt (50), empty\ and link, a link to
''' docs.
''' </summary>
Friend Class TestTree
    Implements IDisposable

    Public ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "FolderUsageTest" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        AddFile("a.txt", 100)
        AddFile(IO.Path.Combine("docs", "report.doc"), 3000)
        AddFile(IO.Path.Combine("docs", "old", "x.txt"), 50)
        IO.Directory.CreateDirectory(IO.Path.Combine(Root, "empty"))
        Process.Start("ln", String.Format("-s ""{0}"" ""{1}""", IO.Path.Combine(Root, "docs"), IO.Path.Combine(Root, "link"))).WaitForExit()
    End Sub

    Public Function AddFile(pRelativePath As String, pSize As Integer) As String
        Dim lPath As String = IO.Path.Combine(Root, pRelativePath)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(lPath))
        IO.File.WriteAllBytes(lPath, New Byte(pSize - 1) {})
        Return lPath
    End Function

    ''' <summary>
    ''' Reads the tree as the window does, with its totals for the filter.
    ''' </summary>
    Public Function Read(Optional pDisplayFilter As DisplayFilter = Nothing) As Folder
        Dim lFolder As New Folder(Nothing, New IO.DirectoryInfo(Root))
        lFolder.UpdateTotals(If(pDisplayFilter, New DisplayFilter))
        Return lFolder
    End Function

    Public Shared Function Child(pFolder As Folder, pName As String) As Folder
        Return pFolder.Folders.Single(Function(f) f.Name = pName)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If IO.Directory.Exists(Root) Then IO.Directory.Delete(Root, True)
    End Sub
End Class
