' Fills and maintains a WinForms TreeView from a tree of Folder objects, and stores each node's
' Folder in its Tag so that selection, lookup and refresh can map nodes back to folders.
' UpdateTreeView moves to the UI thread if needed and rebuilds the tree from a root folder.
' UpdateSubTreeNode recurses through child folders and applies the display filter, then the
' requested path is selected through FindNode, which falls back to the nearest shown ancestor. The
' size formatter is set through a property after construction and is passed into every node's
' text. Status messages go through the display-information object, and the user actions catch
' their errors and report them in a message box.
Imports System.Windows

Public Class FolderTreeView
    Private ReadOnly mFoldersTreeView As TreeView
    Private ReadOnly mTreeImages As ImageList
    ''' <summary>
    ''' The private UpdateStatusBar tolerates Nothing here and drops any exception from the display,
    ''' but UpdateSubTreeNodeAndStatusBar calls it directly.
    ''' </summary>
    Private ReadOnly mDisplayInformation As IDisplayInformation
    ''' <summary>
    ''' Read through the FolderSizeFormatter property and passed to each Folder's DisplayInformation
    ''' whenever a node's text is built or refreshed.
    ''' </summary>
    Private mFolderSizeFormatter As ISizeFormatter
    Private mFolderComparer As IComparer(Of Folder)

    ''' <summary>
    ''' Only stores references; the tree's image list and default image indexes are applied on each
    ''' full rebuild in UpdateTreeViewDelegate.
    ''' </summary>
    Public Sub New(pFoldersTreeView As TreeView, pTreeImages As ImageList, pDi As IDisplayInformation)
        mFoldersTreeView = pFoldersTreeView
        mTreeImages = pTreeImages
        mDisplayInformation = pDi
    End Sub

    Public Property FolderSizeFormatter As ISizeFormatter
        Get
            Return mFolderSizeFormatter
        End Get
        Set(value As ISizeFormatter)
            mFolderSizeFormatter = value
        End Set
    End Property

    Public Property FolderComparer As IComparer(Of Folder)
        Get
            Return mFolderComparer
        End Get
        Set(value As IComparer(Of Folder))
            mFolderComparer = value
        End Set
    End Property

    ''' <summary>
    ''' A missing display object or an exception from it is dropped, so status text never interrupts
    ''' the tree work that calls this.
    ''' </summary>
    Private Sub UpdateStatusBar(pText As String)
        Try
            If mDisplayInformation IsNot Nothing Then
                mDisplayInformation.UpdateStatusBar(pText)
            End If
        Catch ex As Exception
            ' ignore errors
        End Try
    End Sub

    Public Sub Clear()
        mFoldersTreeView.Nodes.Clear()
        ' Pumps pending window messages so the emptied control can repaint right away.
        Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Entry point for a full rebuild from any thread: off the UI thread, Invoke runs the rebuild
    ''' synchronously on the control's thread. An exception from Invoke is swallowed here, while
    ''' errors inside the rebuild are reported by UpdateTreeViewDelegate.
    ''' </summary>
    Public Sub UpdateTreeView(pFolder As Folder, pPathToSelect As Folder, pDisplayFilter As DisplayFilter)
        Try
            If mFoldersTreeView.InvokeRequired Then
                mFoldersTreeView.Invoke(Sub() UpdateTreeViewDelegate(pFolder, pPathToSelect, pDisplayFilter))
            Else
                UpdateTreeViewDelegate(pFolder, pPathToSelect, pDisplayFilter)
            End If
        Catch ex As Exception
            ' ignore errors
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from pFolder and then selects pPathToSelect or its nearest shown
    ''' ancestor; a Nothing pFolder leaves an empty tree.
    ''' </summary>
    Private Sub UpdateTreeViewDelegate(pFolder As Folder, pPathToSelect As Folder, pDisplayFilter As DisplayFilter)
        Try
            UpdateStatusBar("Updating tree...")
            ' Mono keeps a removed node selected, and the selection by path below then fails.
            mFoldersTreeView.SelectedNode = Nothing
            mFoldersTreeView.Nodes.Clear()
            ' Keeps the selected node highlighted when focus moves to another control.
            mFoldersTreeView.HideSelection = False
            mFoldersTreeView.ImageList = mTreeImages
            ' The folder image is for unselected nodes, the open folder image for the selected node.
            mFoldersTreeView.ImageIndex = ImageSelector.cFolderImage
            mFoldersTreeView.SelectedImageIndex = ImageSelector.cOpenFolderImage
            ' Lets the emptied control repaint before BeginUpdate suspends drawing for the
            ' rebuild.
            Windows.Forms.Application.DoEvents()
            If pFolder IsNot Nothing Then
                Dim rootNode As TreeNode = CreateTreeNode(pFolder, FolderSizeFormatter, NodeType.Root)
                mFoldersTreeView.BeginUpdate()
                mFoldersTreeView.Nodes.Add(rootNode)
                ' True makes the recursion clear the root's children and add every non-deleted
                ' child folder that the filter allows.
                UpdateSubTreeNode(pFolder, rootNode, pDisplayFilter, True)
                rootNode.Expand()
                ' Selection runs only after the whole tree exists, because FindNode searches only
                ' nodes that have already been added.
                SelectNodeFromPath(pPathToSelect)
            End If
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        Finally
            ' Runs even after an error, so drawing resumes, the control repaints and the status
            ' bar is cleared.
            mFoldersTreeView.EndUpdate()
            mFoldersTreeView.Update()
            UpdateStatusBar(String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes one branch while the folder's path shows in the status bar, and clears the bar
    ''' even if the update throws; it needs a display object to be set.
    ''' </summary>
    Public Sub UpdateSubTreeNodeAndStatusBar(pFolder As Folder, pParentNode As TreeNode, pDisplayFilter As DisplayFilter, pUpdateAll As Boolean)
        Try
            mDisplayInformation.UpdateStatusBar(String.Format("Update {0}", pFolder.Path))
            UpdateSubTreeNode(pFolder, pParentNode, pDisplayFilter, pUpdateAll)
        Finally
            mDisplayInformation.UpdateStatusBar(String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Adds nodes for pFolder's child folders under pParentNode, recursing into each new node, then
    ''' refreshes pParentNode's own text, tag, image and colour. With pUpdateAll True the children
    ''' are cleared and all rebuilt. With False, only children whose path is not yet under the node
    ''' are added and existing child nodes are left untouched, so the branch is not collapsed.
    ''' Deleted folders and folders the filter rejects get no node, and neither do any of their
    ''' descendants.
    ''' </summary>
    Public Sub UpdateSubTreeNode(pFolder As Folder, pParentNode As TreeNode, pDisplayFilter As DisplayFilter,
        pUpdateAll As Boolean)
        If (pUpdateAll) Then
            pParentNode.Nodes.Clear()
        End If

        For Each childFolder As Folder In pFolder.Folders
            If Not (childFolder.Deleted) Then
                If (pUpdateAll OrElse Not TreeNodeContains(pParentNode, childFolder)) Then
                    If (pDisplayFilter.DisplayThisFolder(childFolder)) Then
                        Dim node As TreeNode = CreateTreeNode(childFolder, FolderSizeFormatter, NodeType.Leaf)

                        pParentNode.Nodes.Add(node)
                        UpdateSubTreeNode(childFolder, node, pDisplayFilter, pUpdateAll)
                    End If
                End If
            End If
        Next

        ' Runs even when no child changed, so the parent's size text and colour follow the folder
        ' on every call.
        UpdateTreeNode(pFolder, pParentNode, FolderSizeFormatter)
    End Sub

    ''' <summary>
    ''' Scans only the direct children and treats each child's Tag as its Folder, so every child
    ''' node must carry a Folder Tag.
    ''' </summary>
    Private Function TreeNodeContains(pTreeNode As TreeNode, pFolder As Folder) As Boolean
        For Each node As TreeNode In pTreeNode.Nodes
            Dim nodeFolder As Folder = node.Tag
            If (nodeFolder.Path = pFolder.Path) Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function CreateTreeNode(pFolder As Folder, pSizeFormatter As ISizeFormatter, pNodeType As NodeType) As TreeNode
        ' The text comes from the folder's own DisplayInformation with the given formatter, and
        ' the rest comes from SetNodeProperties, the same path that UpdateTreeNode uses for
        ' refreshes.
        Dim newNode As New TreeNode(pFolder.DisplayInformation(pSizeFormatter))
        SetNodeProperties(pFolder, newNode)
        Return newNode
    End Function

    Public Sub UpdateTreeNode(pFolder As Folder, pNode As TreeNode, pSizeFormatter As ISizeFormatter)
        pNode.Text = pFolder.DisplayInformation(pSizeFormatter)
        SetNodeProperties(pFolder, pNode)
    End Sub

    Private Sub SetNodeProperties(pFolder As Folder, pNode As TreeNode)
        ' TreeNodeContains, FindNode and GetSelectedFolderInTreeView all read this Tag back as the
        ' node's Folder.
        pNode.Tag = pFolder
        Dim images As ImageSelectorResponse = ImageSelector.GetImageIndexForFolder(pFolder)
        ' These per-node indexes from ImageSelector override the tree-wide defaults set in
        ' UpdateTreeViewDelegate.
        pNode.ImageIndex = images.ImageIndex
        pNode.SelectedImageIndex = images.SelectedImageIndex
        ' The later checks win: Information over Encrypted over Compressed. A refreshed node
        ' starts again from the tree's own colour.
        pNode.ForeColor = Drawing.Color.Empty
        If (pFolder.Compressed) Then
            pNode.ForeColor = Drawing.Color.Blue
        End If
        If (pFolder.Encrypted) Then
            pNode.ForeColor = Drawing.Color.Green
        End If
        If (Not String.IsNullOrEmpty(pFolder.Information)) Then 'note! overrules compressed and encrypted
            pNode.ForeColor = Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Pairs the selected Folder with its TreeNode so callers get both from one call; both fields
    ''' are Nothing when no node is selected.
    ''' </summary>
    Public Class FolderNode
        Public ReadOnly Folder As Folder
        Public ReadOnly Node As TreeNode

        Public Sub New(pFolder As Folder, pNode As TreeNode)
            Folder = pFolder
            Node = pNode
        End Sub
    End Class

    ''' <summary>
    ''' Returns Nothing itself only if reading the selection throws, for example when the Tag cannot
    ''' be converted to a Folder; callers that read .Folder then fall into their own Catch.
    ''' </summary>
    Public Function GetSelectedFolderInTreeView() As FolderNode
        Dim selectedFolder As Folder = Nothing
        Try
            Dim selectedNode As TreeNode = mFoldersTreeView.SelectedNode
            If (selectedNode IsNot Nothing) Then
                selectedFolder = selectedNode.Tag
            End If
            Return New FolderNode(selectedFolder, selectedNode)
        Catch exc As Exception
            Return Nothing
        End Try
    End Function

    Public Sub SelectClickedTreeViewNode()
        'force update of selected node
        Try
            ' Converts the mouse's screen position to tree coordinates; a click on empty space
            ' leaves the selection unchanged, and any exception is ignored.
            Dim screenLocation As Drawing.Point = Windows.Forms.Control.MousePosition
            Dim clientLocation As Drawing.Point = mFoldersTreeView.PointToClient(screenLocation)
            Dim clickedNode As TreeNode = mFoldersTreeView.GetNodeAt(clientLocation)
            If (clickedNode IsNot Nothing) Then
                mFoldersTreeView.SelectedNode = clickedNode
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selection always goes by path string, so a Folder object that has no node still resolves to
    ''' the node with the same path or its nearest ancestor.
    ''' </summary>
    Public Sub SelectNodeFromPath(pPath As Folder)
        Dim pathString As String = String.Empty
        If (pPath IsNot Nothing) Then pathString = pPath.Path
        SelectNodeFromPath(pathString)
    End Sub

    ''' <summary>
    ''' Expands the found node, scrolls it into view and selects it. The search starts at Nodes(0),
    ''' so an empty tree throws into the empty Catch and nothing is selected; a path outside the
    ''' root also selects nothing.
    ''' </summary>
    Public Sub SelectNodeFromPath(pPath As String)
        Try
            UpdateStatusBar("Select current node...")
            Dim foundNode As TreeNode = FindNode(mFoldersTreeView.Nodes(0), pPath)
            If (foundNode IsNot Nothing) Then
                foundNode.EnsureVisible()
                foundNode.Expand()
                If (mFoldersTreeView.SelectedNode Is Nothing OrElse
                    mFoldersTreeView.SelectedNode.FullPath <> foundNode.FullPath) Then
                    'BUG FIX!!!! Don't assign if already selected or it will loose focus even when Focus await called!
                    mFoldersTreeView.SelectedNode = foundNode
                End If
            End If
        Catch ex As Exception
        Finally
            UpdateStatusBar(String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the deepest node whose path is pPath or a folder above it. For a tree C:\ &gt; C:\Data
    ''' &gt; C:\Data\Old and pPath C:\Data\Old\x, it returns C:\Data\Old. This lets a removed or
    ''' filtered folder resolve to its nearest shown ancestor.
    ''' </summary>
    Private Function FindNode(pFolderNode As TreeNode, pPath As String) As TreeNode
        Dim bestFit As TreeNode = Nothing

        Dim currFolder As Folder = pFolderNode.Tag
        ' A node without a Folder tag ends the search in this branch.
        If (currFolder Is Nothing) Then
            Return Nothing
        ElseIf (pPath = currFolder.Path) Then
            Return pFolderNode
        ElseIf (pPath.StartsWith(currFolder.Path.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar) OrElse currFolder.IsComputer) Then
            bestFit = pFolderNode
            currFolder = bestFit.Tag
        Else
            Return Nothing
        End If

        ' Each child is searched recursively, and a match with a longer path replaces bestFit, so
        ' the deepest node along pPath wins; on equal lengths the earlier match is kept.
        For Each subNode As TreeNode In pFolderNode.Nodes
            Dim matchNode As TreeNode = FindNode(subNode, pPath)
            If (matchNode IsNot Nothing) Then
                Dim matchFolder As Folder = matchNode.Tag
                If (matchFolder.Path.Length() > currFolder.Path.Length) Then
                    bestFit = matchNode
                    currFolder = matchFolder
                End If
            End If
        Next

        Return bestFit
    End Function

    Public Sub OpenSelectedFolder()
        Try
            ' The path is handed to ElraVan.Common.ProcessUtilities.ShellDoc; nothing happens when
            ' no node is selected.
            Dim selectedFolder As Folder = GetSelectedFolderInTreeView().Folder
            If (selectedFolder IsNot Nothing) Then
                ElraVan.Common.ProcessUtilities.ShellDoc(selectedFolder.Path)
            End If
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selection up one level by path; if the parent has no node, for example because the
    ''' filter hides it, FindNode picks the nearest shown ancestor instead.
    ''' </summary>
    Public Sub SelectParentFolder()
        Try
            Dim selectedFolder As Folder = GetSelectedFolderInTreeView().Folder
            If (selectedFolder IsNot Nothing AndAlso selectedFolder.ParentFolder IsNot Nothing) Then
                SelectNodeFromPath(selectedFolder.ParentFolder)
            End If
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes the folder through Folder.DeleteFolder, then rebuilds the
    ''' whole tree from pTopFolder and reselects the deleted folder's path, which resolves to its
    ''' nearest remaining ancestor. The rebuild runs whether or not DeleteFolder reports success.
    ''' </summary>
    Public Sub DeleteSelectedFolder(pSelectedFolder As Folder, pTopFolder As Folder, pDisplayFilter As DisplayFilter)
        Try
            If (pSelectedFolder Is Nothing) Then
                Exit Sub
            End If
            Dim question As String
            If (pDisplayFilter.IsFilterEnabled) Then
                ' Placeholder {1} is the path and {0} is vbCrLf, used twice so the warning that
                ' filters do not limit the removal sits in its own paragraph.
                question = String.Format("Are you sure you want to permanently remove {1}?{0}{0}(NOTE! This function is NOT affected by filters!)", vbCrLf,
                            pSelectedFolder.Path)
            Else
                question = String.Format("Are you sure you want to permanently remove {0}?", pSelectedFolder.Path)
            End If
            If (MsgBox(question, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = vbNo) Then Exit Sub
            UpdateStatusBar("Deleting folder...")
            If Not (pSelectedFolder.DeleteFolder()) Then
                MsgBox("Unable to delete the folder and everything in it!")
            End If
            ' UpdateTreeView swallows its own errors and the rebuild reports its own failures, so
            ' the Catch below mostly sees errors from the prompt and the deletion.
            UpdateTreeView(pTopFolder, pSelectedFolder, pDisplayFilter)
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        Finally
            UpdateStatusBar(String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Passed to CreateTreeNode to mark the root node apart from child nodes.
    ''' </summary>
    Public Enum NodeType
        Root
        Leaf
    End Enum
End Class
