''' <summary>
''' Builds an in-memory tree of a folder's files and subfolders, or of the whole computer with each
''' ready drive as a child, by reading the disk depth-first inside the constructors. Reading leaves
''' the totals at zero, so UpdateTotals must run afterwards; it walks the subtree bottom-up and
''' counts only files that are not deleted and that the display filter shows. DeleteFolder removes a
''' folder from disk and at once subtracts its last totals from every ancestor, then marks its
''' parent modified so that the next UpdateTotals recomputes. When a folder cannot be read or
''' deleted, the exception's message is kept in Information and is not passed on.
''' </summary>
<DebuggerDisplay("Path = {Path}")>
Public Class Folder

#Region "Private Constants"
    ''' <summary>
    ''' Becomes the Name of the root from CreateComputer, whose Path stays empty.
    ''' </summary>
    Private Const cComputerName = "Computer"
#End Region

#Region "Private Member Variables"
    Private ReadOnly mParentFolder As Folder
    Private ReadOnly mPath As String = String.Empty
    Private ReadOnly mName As String = String.Empty
    Private mInformation As String = String.Empty 'Last error message
    Private ReadOnly mFiles As New List(Of File)
    Private ReadOnly mFolders As New List(Of Folder)
    ''' <summary>
    ''' Becomes True only when the constructor gets through the whole read without an exception and
    ''' without stopping at a link.
    ''' </summary>
    Private mAnalyzed As Boolean = False
    Private mDeleted As Boolean = False
    Private ReadOnly mCompressed As Boolean = False
    Private ReadOnly mEncrypted As Boolean = False
    Private ReadOnly mIsComputer As Boolean = False
    Private ReadOnly mIsDrive As Boolean = False
    ''' <summary>
    ''' Stays Unknown for folders that are not drive roots, so IsCD, IsNetwork, IsRam and IsFloppy
    ''' are all False for them.
    ''' </summary>
    Private ReadOnly mDriveType As DriveType = DriveType.Unknown
    ''' <summary>
    ''' Size and the two counts below stay 0 until UpdateTotals runs, and DeleteFolder lowers them
    ''' in the ancestors.
    ''' </summary>
    Private mSize As Long
    Private mFileCount As Integer
    Private mTotalNumberOfSubFolders As Integer
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Reads the folder with its files and, folder by folder, its whole subtree. A link or
    ''' junction is listed but not descended into, and stays not analyzed.
    ''' </summary>
    Public Sub New(ByVal pParentFolder As Folder, ByVal pDirectory As DirectoryInfo)
        mParentFolder = pParentFolder
        Try
            With pDirectory
                mPath = .FullName
                mName = .Name
                ' Unlike .Attributes, this throws for a folder that is not there.
                Dim lAttributes As FileAttributes = IO.File.GetAttributes(mPath)
                ' Each flag is tested by masking, because a folder usually carries several
                ' attributes at once.
                mCompressed = (lAttributes And FileAttributes.Compressed) = FileAttributes.Compressed
                mEncrypted = (lAttributes And FileAttributes.Encrypted) = FileAttributes.Encrypted
                ' A reparse point keeps its attributes but stops here, so Files and Folders stay
                ' empty, Analyzed stays False and links cannot lead the walk into a loop.
                If (lAttributes And FileAttributes.ReparsePoint) = FileAttributes.ReparsePoint Then
                    Return
                End If
                For Each lFile As FileInfo In .GetFiles()
                    ' The third argument is always False when a folder reads its own files.
                    mFiles.Add(New File(Me, lFile, False))
                Next
                For Each lDirectory As DirectoryInfo In .GetDirectories()
                    ' Each child catches its own errors, so an unreadable subfolder is kept with
                    ' its Information while its siblings are still read.
                    mFolders.Add(New Folder(Me, lDirectory))
                Next
            End With
            mAnalyzed = True
        Catch eException As Exception
            mInformation = eException.Message
        End Try
    End Sub

    ''' <summary>
    ''' The chained constructor reads the whole drive first, so the drive flags are set only after
    ''' the subtree is built.
    ''' </summary>
    Private Sub New(ByVal pParentFolder As Folder, ByVal pDrive As DriveInfo)
        Me.New(pParentFolder, pDrive.RootDirectory)
        mIsDrive = True
        mDriveType = pDrive.DriveType
    End Sub

    ''' <summary>
    ''' The Computer root: its folders are the drives that are ready.
    ''' </summary>
    Private Sub New()
        ' The computer root has no parent and no Path, and it reads no files of its own.
        mName = cComputerName
        mIsComputer = True
        For Each lDrive As DriveInfo In DriveInfo.GetDrives()
            ' Drives that are not ready, such as an empty optical drive, are left out.
            If lDrive.IsReady Then
                mFolders.Add(New Folder(Me, lDrive))
            End If
        Next
        ' This is set even when some drive roots fail to read, because each child keeps its own
        ' Analyzed and Information.
        mAnalyzed = True
    End Sub

    ''' <summary>
    ''' This is the only way to build a computer root, because the parameterless constructor is
    ''' private.
    ''' </summary>
    Public Shared Function CreateComputer() As Folder
        Return New Folder()
    End Function
#End Region

#Region "Public Properties"
    Public ReadOnly Property ParentFolder() As Folder
        Get
            Return mParentFolder
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return mPath
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    Public ReadOnly Property Information() As String
        Get
            Return mInformation
        End Get
    End Property

    Public ReadOnly Property Files() As List(Of File)
        Get
            Return mFiles
        End Get
    End Property

    Public ReadOnly Property Folders() As List(Of Folder)
        Get
            Return mFolders
        End Get
    End Property

    Public ReadOnly Property Analyzed() As Boolean
        Get
            Return mAnalyzed
        End Get
    End Property

    Public ReadOnly Property Deleted() As Boolean
        Get
            Return mDeleted
        End Get
    End Property

    ''' <summary>
    ''' Set when a file or folder in it was deleted, so that the totals must be recomputed.
    ''' </summary>
    Public Property IsModified() As Boolean

    Public ReadOnly Property Compressed() As Boolean
        Get
            Return mCompressed
        End Get
    End Property

    Public ReadOnly Property Encrypted() As Boolean
        Get
            Return mEncrypted
        End Get
    End Property

    Public ReadOnly Property IsComputer() As Boolean
        Get
            Return mIsComputer
        End Get
    End Property

    Public ReadOnly Property IsDrive() As Boolean
        Get
            Return mIsDrive
        End Get
    End Property

    Public ReadOnly Property IsCD() As Boolean
        Get
            Return mDriveType = DriveType.CDRom
        End Get
    End Property

    Public ReadOnly Property IsNetwork() As Boolean
        Get
            Return mDriveType = DriveType.Network
        End Get
    End Property

    Public ReadOnly Property IsRam() As Boolean
        Get
            Return mDriveType = DriveType.Ram
        End Get
    End Property

    Public ReadOnly Property IsFloppy() As Boolean
        Get
            ' DriveType.Removable covers any removable drive, USB sticks included, and not only
            ' floppies.
            Return mDriveType = DriveType.Removable
        End Get
    End Property

    ''' <summary>
    ''' Bytes of the shown files in the whole subtree, as of the last UpdateTotals.
    ''' </summary>
    Public ReadOnly Property Size() As Long
        Get
            Return mSize
        End Get
    End Property

    Public ReadOnly Property FileCount() As Integer
        Get
            Return mFileCount
        End Get
    End Property

    Public ReadOnly Property TotalNumberOfSubFolders() As Integer
        Get
            Return mTotalNumberOfSubFolders
        End Get
    End Property
#End Region

#Region "Public Methods"
    Public Function DisplayInformation(ByVal pSizeFormatter As ISizeFormatter) As String
        ' Shows Name followed by the size in parentheses, in the units of the given formatter.
        Return String.Format("{0} ({1})", mName, pSizeFormatter.FormatSize(mSize))
    End Function

    ''' <summary>
    ''' Recomputes the totals of the whole subtree for the filter, leaving out what was deleted.
    ''' </summary>
    Public Sub UpdateTotals(ByVal pDisplayFilter As DisplayFilter)
        ' The totals are reset first so that repeated calls, such as after a filter change, do not
        ' add up.
        mSize = 0
        mFileCount = 0
        mTotalNumberOfSubFolders = 0
        For Each lFile As File In mFiles
            ' Clearing each file's cached filter answer lets a changed filter take effect.
            lFile.ClearFiltering()
            If Not lFile.Deleted AndAlso lFile.DisplayThisFile(pDisplayFilter) Then
                mSize += lFile.Size
                mFileCount += 1
            End If
        Next
        For Each lFolder As Folder In mFolders
            If Not lFolder.Deleted Then
                ' The child is recomputed before its totals are added, which makes the walk
                ' bottom-up. A deleted child is skipped together with its whole subtree.
                lFolder.UpdateTotals(pDisplayFilter)
                mSize += lFolder.Size
                mFileCount += lFolder.FileCount
                ' The +1 counts the child itself, so a child that has one subfolder of its own
                ' adds 2.
                mTotalNumberOfSubFolders += lFolder.TotalNumberOfSubFolders + 1
            End If
        Next
        IsModified = False
    End Sub

    ''' <summary>
    ''' Removes the folder with all it holds. On failure Information holds the reason.
    ''' </summary>
    Public Function DeleteFolder() As Boolean
        Try
            ' The True argument removes everything inside the folder. A folder that is already
            ' gone throws, so the catch handles it.
            Directory.Delete(mPath, True)
            ' The flag is set only after the disk delete succeeded, so a failure leaves both the
            ' tree and the totals unchanged.
            mDeleted = True
            Dim lAncestor As Folder = mParentFolder
            While lAncestor IsNot Nothing
                ' This subtracts the last computed totals all the way up. For example, deleting a
                ' 50-byte leaf folder with one file lowers each ancestor by 50 bytes, 1 file and 1
                ' subfolder.
                lAncestor.mSize -= mSize
                lAncestor.mFileCount -= mFileCount
                lAncestor.mTotalNumberOfSubFolders -= mTotalNumberOfSubFolders + 1
                lAncestor = lAncestor.mParentFolder
            End While
            ' Only the parent is flagged, because the ancestors' totals are already correct. The
            ' deleted folder stays in its parent's Folders, and UpdateTotals skips it.
            If mParentFolder IsNot Nothing Then mParentFolder.IsModified = True
            Return True
        Catch eException As Exception
            mInformation = eException.Message
            Return False
        End Try
    End Function
#End Region
End Class
