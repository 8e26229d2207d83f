Imports System.Reflection
Imports ElraVan.Common
Imports ElraVan.Common.ProcessUtilities
Imports ElraVan.Common.ListViewSorter

''' <summary>
''' Fills a ListView with one folder's subfolders and files, colours compressed and encrypted items,
''' and sorts by the clicked column.
''' </summary>
Public Class FileListView           'Responsible for the file list view
    Private ReadOnly mFiles As ListView                   'Pointer to the listview that displays the files
    Private ReadOnly mTreeImages As ImageList             'Pointer to the image list object that holds the list of images
    Private ReadOnly mDisplayInformation As IDisplayInformation 'Pointer to the display information object, that is used to update the status bar and the cursor
    Private mFileSizeFormatter As ISizeFormatter
    Public Property FileSizeFormatter As ISizeFormatter
        Get
            Return mFileSizeFormatter
        End Get
        Set(value As ISizeFormatter)
            mFileSizeFormatter = value
        End Set
    End Property

    ''' <summary>
    ''' These positions must match the order of the AddRange call in InitListView and the entries in
    ''' mSortTypes.
    ''' </summary>
    Public Const cNameColPos As Integer = 0
    Public Const cSizeColPos As Integer = 1
    Public Const cSizeInBytesColPos As Integer = 2
    Public Const cSubFoldersColPos As Integer = 3
    Public Const cFilesColPos As Integer = 4
    Public Const cItemType As Integer = 5
    Public Const cInformationColPos As Integer = 6

    ''' <summary>
    ''' One entry per column, indexed by column position, so it must stay in step with the column
    ''' constants and the order in InitListView. The Size column is sorted through column 2 as a
    ''' long rather than as its own formatted text.
    ''' </summary>
    Private ReadOnly mSortTypes() As SortType = {SortType.StString, SortType.StString, SortType.StLong, _
                                SortType.StInteger, SortType.StInteger, SortType.StString, SortType.StString} 'Sort type for each column
    Private mPrevColumn As Integer = -1       'The recently clicked column
    Private mSorter As ListViewSorter         'The structure that holds the specifics of how the most recently clicked column will be sorted on

    Public Sub New(ByVal pFiles As ListView, ByVal pTreeImages As ImageList, ByVal pDI As IDisplayInformation)
        'Purpose:  Class constructor
        'Accepts:  pFiles - listview control to fill
        '          pTreeImages - imagelist with images for different folders
        '          pDI - display information object
        mFiles = pFiles
        mTreeImages = pTreeImages
        mDisplayInformation = pDI
    End Sub

#Region "Display Information"

    ''' <summary>
    ''' The display information object is optional. A null object or an error from it is ignored, so
    ''' status updates never interrupt the caller.
    ''' </summary>
    Private Sub UpdateStatusBar(ByVal pText As String)
        'Purpose:  Tries to update the status bar using the display information object
        'Accepts:  pText - new value for the status bar
        'Returns:  Nothing
        Try
            If Not mDisplayInformation Is Nothing Then
                mDisplayInformation.UpdateStatusBar(pText)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' As with the status bar, a missing display information object or a failure here is ignored.
    ''' </summary>
    Private Sub SetCursor(ByVal pCursor As Cursor)
        'Purpose:  Tries to set the cursor using the display information object
        'Accepts:  pCursor - the new cursor
        'Returns:  Nothing
        Try
            If Not mDisplayInformation Is Nothing Then
                mDisplayInformation.SetCursor(pCursor)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Fill File Listview"

    Public Sub Clear()
        'Purpose:  Clears the listview
        'Accepts:  Nothing
        'Returns:  Nothing
        mFiles.Clear()
    End Sub

    Private Sub InitListView()
        'Purpose:  Initialises the file list view
        'Accepts:  Nothing
        'Returns:  Nothing
        Dim hdrName As ColumnHeader
        Dim colNameWidth As Integer
        Dim colTypeWidth As Integer
        Dim colInformationWidth As Integer

        Dim hdrType As ColumnHeader

        Dim colSizeWidth As Integer
        Dim hdrSize As ColumnHeader
        Dim hdrSizeInBytes As ColumnHeader
        Dim hdrSubFolders As ColumnHeader
        Dim colSubFoldersWidth As Integer
        Dim hdrFiles As ColumnHeader
        Dim colFilesWidth As Integer
        Dim hdrInformation As ColumnHeader

        hdrName = New ColumnHeader()
        hdrInformation = New ColumnHeader()
        hdrSizeInBytes = New ColumnHeader()
        hdrSubFolders = New ColumnHeader()
        hdrFiles = New ColumnHeader()
        hdrSize = New ColumnHeader()
        hdrType = New ColumnHeader()

        'use the previous column width
        If mFiles.Columns.Count > 0 Then
            ' This assumes all seven columns from a previous fill exist. Column 2 is skipped
            ' because it is always kept at width 0.
            colNameWidth = mFiles.Columns(cNameColPos).Width
            colSizeWidth = mFiles.Columns(cSizeColPos).Width
            colSubFoldersWidth = mFiles.Columns(cSubFoldersColPos).Width
            colFilesWidth = mFiles.Columns(cFilesColPos).Width
            colTypeWidth = mFiles.Columns(cItemType).Width
            colInformationWidth = mFiles.Columns(cInformationColPos).Width
        Else        'use default column width
            colNameWidth = 160
            colSizeWidth = 90
            colSubFoldersWidth = 50
            colFilesWidth = 50
            colTypeWidth = 50
            colInformationWidth = 100
        End If

        With mFiles
            .Clear()             'remove all existing data
            ' The sorter is detached while the list is filled and reattached at the end, so items
            ' are sorted once rather than on every Add.
            .ListViewItemSorter = Nothing
            .View = View.Details       'mode = show details
            .FullRowSelect = True
            .HideSelection = False

            .SmallImageList = mTreeImages
        End With

        'add the columns
        mFiles.Columns.AddRange(New ColumnHeader() {hdrName, hdrSize, hdrSizeInBytes, _
                                            hdrSubFolders, hdrFiles, hdrType, hdrInformation})

        With hdrName
            .Text = "Name"
            .Width = colNameWidth   'set the column width
        End With

        With hdrSize
            .Text = "Size"
            .Width = colSizeWidth
            .TextAlign = HorizontalAlignment.Right  'align text right
        End With

        With hdrSizeInBytes
            .Text = "Size in bytes"
            ' A width of 0 hides the column, but it still holds the raw byte count that the Size
            ' column sorts on.
            .Width = 0                              'Hide column
            .TextAlign = HorizontalAlignment.Right  'align text right
        End With

        With hdrSubFolders
            .Text = "Folders"
            .Width = colSubFoldersWidth
            .TextAlign = HorizontalAlignment.Right  'align text right
        End With

        With hdrFiles
            .Text = "Files"
            .Width = colFilesWidth
            .TextAlign = HorizontalAlignment.Right  'align text right
        End With

        With hdrType
            .Text = "Type"
            .Width = colTypeWidth
        End With

        With hdrInformation
            .Text = "Information"
            .Width = colInformationWidth
        End With

        ' After a refill, the next click on any column starts with a descending sort again.
        ' mSorter itself is kept and reapplied by UpdateListView.
        mPrevColumn = -1                              'Reset mprevcolumn as the total listview number changed
    End Sub

    Public Sub UpdateListView(ByVal pFolder As Folder, ByVal pDisplayFilter As DisplayFilter)
        'Purpose:  Displays the contents of the folder in the listview
        'Accepts:  pFolder - the folder whose contents are shown
        '          pDisplayFilter - the display filter
        'Returns:  Nothing
        Try
            ' EndUpdate runs in the Finally block, so the control repaints even if filling throws
            ' partway through.
            mFiles.BeginUpdate()
            InitListView()
            If Not pFolder Is Nothing Then
                For Each tFolder As Folder In pFolder.Folders
                    AddListViewItem(tFolder, pDisplayFilter)
                Next
                For Each tFile As File In pFolder.Files
                    AddListViewItem(tFile, pDisplayFilter)
                Next
            End If
            ' This reapplies the last chosen sort. Before any column click mSorter is Nothing, and
            ' the list keeps insertion order: folders first, then files.
            mFiles.ListViewItemSorter = mSorter
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, MethodInfo.GetCurrentMethod().Name, ex.Message))
        Finally
            mFiles.EndUpdate()
        End Try
    End Sub

    Private Sub AddListViewItem(ByVal pFolder As Folder, ByVal pDisplayFilter As DisplayFilter)
        'Purpose:  Add the pFolder item to the listview
        'Accepts:  pFolder - folder to add to the listview
        '          pDisplayFilter - the display filter
        'Returns:  Nothing
        Dim tListViewItem As ListViewItem
        With pFolder
            If .Deleted Then
                Return
            End If
            If Not pDisplayFilter.DisplayThisFolder(pFolder) Then
                Return
            End If
            If pFolder.Analyzed Then
                ' FileSizeFormatter is not set by the constructor, so it must be assigned before
                ' the list is filled.
                tListViewItem = New ListViewItem({.Name, mFileSizeFormatter.FormatSize(.Size), _
                        .Size.ToString, .TotalNumberOfSubFolders.ToString, .FileCount.ToString, _
                        "Folder", .Information})
            Else
                ' A folder that has not been analyzed gets blank size and count cells but keeps
                ' its name and type.
                tListViewItem = New ListViewItem({.Name, String.Empty, String.Empty, _
                        String.Empty, String.Empty, "Folder", String.Empty})
            End If
            If .Compressed Then
                tListViewItem.ForeColor = System.Drawing.Color.Blue
            End If
            ' This check comes after the compressed check, so an item that is both compressed and
            ' encrypted shows green.
            If .Encrypted Then
                tListViewItem.ForeColor = System.Drawing.Color.Green
            End If
        End With

        ' Only folders get the folder image. File items keep the default index and show no image.
        tListViewItem.ImageIndex = ImageSelector.cFolderImage
        ' The Tag holds the model object. Selection, open and delete code tell files from folders
        ' by the Tag's type.
        tListViewItem.Tag = pFolder
        mFiles.Items.Add(tListViewItem)
    End Sub

    Private Sub AddListViewItem(ByVal pFile As File, ByVal pDisplayFilter As DisplayFilter)
        'Purpose:  Add the File item to the listview
        'Accepts:  pFile - file to add to the listview
        '          pDisplayFilter - the display filter
        'Returns:  Nothing
        Dim tListViewItem As ListViewItem
        With pFile
            If .Deleted Then
                Return
            End If
            If Not pFile.DisplayThisFile(pDisplayFilter) Then
                Return
            End If
            tListViewItem = New ListViewItem({.Name, mFileSizeFormatter.FormatSize(.Size), _
                .Size.ToString, String.Empty, String.Empty, "File", .Information})
            If .Compressed Then
                tListViewItem.ForeColor = System.Drawing.Color.Blue
            End If
            If .Encrypted Then
                tListViewItem.ForeColor = System.Drawing.Color.Green
            End If
        End With
        tListViewItem.Tag = pFile
        mFiles.Items.Add(tListViewItem)
    End Sub

    Public Sub SortListView(ByVal pColumnToSort As Integer)
        'Purpose:  Sorts the folder column clicked
        'Accepts:  pColumnToSort - the most recently clicked column
        'Change:  Nothing
        Try
            SetCursor(Cursors.WaitCursor)

            ' The Size column holds formatted text, so "900 KB" and "1.5 MB" would compare as
            ' strings. Sorting is redirected to the hidden byte-count column, which orders them
            ' numerically.
            If pColumnToSort = cSizeColPos Then
                pColumnToSort = cSizeInBytesColPos
            End If
            ' A first click on a column sorts descending. A second click on the same column sorts
            ' ascending and resets mPrevColumn to -1, so a third click sorts descending again.
            If mPrevColumn = pColumnToSort Then
                mSorter = New ListViewSorter(pColumnToSort, ListViewSorter.SortOrder.SoAscending, mSortTypes(pColumnToSort))
                mPrevColumn = -1
            Else
                mSorter = New ListViewSorter(pColumnToSort, ListViewSorter.SortOrder.SoDescending, mSortTypes(pColumnToSort))
                mPrevColumn = pColumnToSort
            End If
            mFiles.ListViewItemSorter = mSorter
        Catch ex As Exception
        Finally
            ' The cursor is reset in the Finally block, so it is restored even if sorting throws.
            SetCursor(Cursors.Default)
        End Try
    End Sub

    Public Function GetSelectedListViewItems() As IList(Of ListViewItem)
        Dim tListViewItems As IList(Of ListViewItem) = New List(Of ListViewItem)
        ' An empty selection returns an empty list, never Nothing.
        If mFiles.SelectedItems.Count = 0 Then
            Return tListViewItems
        End If

        'Loop through all items in the file list
        For Each tListViewItem As ListViewItem In mFiles.SelectedItems
            tListViewItems.Add(tListViewItem)
        Next
        Return tListViewItems
    End Function

    Public Function GetSelectedFiles() As IList(Of File)
        Dim tListViewItems As IList(Of ListViewItem) = GetSelectedListViewItems()
        Dim tFiles As IList(Of File) = New List(Of File)
        For Each tListViewItem As ListViewItem In tListViewItems
            ' Folder rows are skipped, so a delete only ever acts on files.
            If TypeOf tListViewItem.Tag Is File Then
                tFiles.Add(CType(tListViewItem.Tag, File))
            End If
        Next
        Return tFiles
    End Function

    Public Sub StartActiveListViewItem()
        'Purpose:  Reacts on the mouse double click on the listview
        Try
            Dim tListViewItems As IList(Of ListViewItem) = GetSelectedListViewItems()

            ' Opening needs exactly one selected row. Zero or several rows show a message instead.
            If tListViewItems.Count <> 1 Then
                MsgBox("Select one file!")
                Return
            End If
            Dim tSelectedRow As ListViewItem = tListViewItems.Item(0)
            If Not tSelectedRow Is Nothing Then
                If TypeOf tSelectedRow.Tag Is File Then
                    Dim tFile As File = CType(tSelectedRow.Tag, File)
                    If Not tFile Is Nothing Then
                        ShellDoc(tFile.FullName, tFile.Path)
                    End If
                End If
                ' A folder row is not shelled. Its path is handed to the display information
                ' object instead.
                If TypeOf tSelectedRow.Tag Is Folder Then
                    Dim tFolder As Folder = CType(tSelectedRow.Tag, Folder)
                    If Not tFolder Is Nothing Then
                        mDisplayInformation.SelectFolder(tFolder.Path)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, MethodInfo.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Public Sub DeleteSelectedFiles()
        'Purpose:  Deletes the selected files
        'Accepts:  Nothing
        'Returns:  Nothing
        Dim tFiles As IList(Of File)
        Try
            tFiles = GetSelectedFiles()
            If tFiles Is Nothing OrElse tFiles.Count = 0 Then
                Return
            End If
            ' The box offers only Yes and No, and anything but No goes on with the delete.
            If MsgBox(String.Format("Are you sure you want to permanently remove {0} file(s)?", tFiles.Count), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                Return
            End If
            For Each tFile As File In tFiles
                UpdateStatusBar(String.Format("Deleting file {0}...", tFile.FullName))
                ' A failed delete is reported and the loop continues with the remaining files.
                ' Rows are not removed from the list here.
                If Not tFile.DeleteFile() Then
                    MsgBox(String.Format("Unable to delete file {0}!", tFile.FullName))
                End If
            Next
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, MethodInfo.GetCurrentMethod().Name, ex.Message))
        Finally
            ' The status bar is cleared both after success and after an error.
            UpdateStatusBar(String.Empty)
        End Try
    End Sub

#End Region

End Class
