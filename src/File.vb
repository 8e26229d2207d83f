' Holds a snapshot of one file's metadata, read once from a FileInfo when the object is built and
' tied to the Folder that owns it. Construction errors are stored in Information rather than
' thrown. Later failures in DeleteFile are handled the same way. DeleteFile removes the file on
' disk, sets Deleted and flags the parent folder as modified. DisplayThisFile caches a
' DisplayFilter's verdict, so ClearFiltering must be called before a changed filter can take
' effect.
Imports System.IO
Imports ElraVan.Common

<DebuggerDisplay("FullName = {FullName}")>
Public Class File

#Region "Private Constants"
    Private Const cPathToLong = "Path to long"
#End Region

#Region "Private Member Variables"
    Private ReadOnly mParentFolder As Folder
    Private ReadOnly mPath As String = String.Empty
    Private ReadOnly mName As String = String.Empty
    Private ReadOnly mExtension As String = String.Empty
    Private ReadOnly mFullName As String = String.Empty
    Private mInformation As String = String.Empty 'Last error message
    Private ReadOnly mSize As Long
    Private mDeleted As Boolean = False
    Private ReadOnly mCompressed As Boolean = False
    Private ReadOnly mEncrypted As Boolean = False
    Private ReadOnly mLastAccessTime As DateTime
    Private ReadOnly mLastWriteTime As DateTime
    Private ReadOnly mCreationTime As DateTime
    ''' <summary>
    ''' Nullable so that Nothing means the filter has not been applied yet; True or False is a
    ''' cached verdict.
    ''' </summary>
    Private mDisplayMe As Boolean?
#End Region

#Region "Constructors"
    Public Sub New(ByVal pParentFolder As Folder, ByVal pFile As FileInfo, ByVal pIgnoreFileDetails As Boolean)
        Try
            mParentFolder = pParentFolder
            With pFile
                mFullName = .FullName
                mPath = .DirectoryName
                mName = .Name
                mExtension = .Extension
                ' When details are ignored, Size stays 0, both flags stay False and the three
                ' times keep the DateTime default value.
                If Not pIgnoreFileDetails Then
                    mSize = .Length
                    ' Attributes is a flag set, so masking with And isolates the one bit; for
                    ' example Compressed Or Archive And Compressed gives Compressed, which makes
                    ' the comparison True.
                    mCompressed = (.Attributes And FileAttributes.Compressed) = FileAttributes.Compressed
                    mEncrypted = (.Attributes And FileAttributes.Encrypted) = FileAttributes.Encrypted
                    mLastAccessTime = .LastAccessTime
                    mLastWriteTime = .LastWriteTime
                    mCreationTime = .CreationTime
                End If
            End With
        Catch ePathTooLongException As PathTooLongException
            ' Every name field gets the same placeholder text, so callers never see an empty
            ' FullName for a file whose path was too long.
            mInformation = ePathTooLongException.Message
            mFullName = cPathToLong
            mPath = cPathToLong
            mName = cPathToLong
            mExtension = cPathToLong
        Catch eException As Exception
            ' Any other failure leaves the fields assigned before the exception and empty strings
            ' or defaults for the rest.
            mInformation = eException.Message
        End Try
    End Sub
#End Region

#Region "Public Properties"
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

    Public ReadOnly Property FullName() As String
        Get
            Return mFullName
        End Get
    End Property

    Public ReadOnly Property Extension() As String
        Get
            Return mExtension
        End Get
    End Property

    Public ReadOnly Property Size() As Long
        Get
            Return mSize
        End Get
    End Property

    Public ReadOnly Property Information() As String
        Get
            Return mInformation
        End Get
    End Property

    Public ReadOnly Property Deleted() As Boolean
        Get
            Return mDeleted
        End Get
    End Property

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

    Public ReadOnly Property LastAccessTime() As DateTime
        Get
            Return mLastAccessTime
        End Get
    End Property

    Public ReadOnly Property LastWriteTime() As DateTime
        Get
            Return mLastWriteTime
        End Get
    End Property

    Public ReadOnly Property CreationTime() As DateTime
        Get
            Return mCreationTime
        End Get
    End Property
#End Region

#Region "Public Methods"
    Public Function DeleteFile() As Boolean
        Try
            Dim FileUtils As New FileUtilities()
            ' Only a True result marks the object deleted and the parent folder modified; a False
            ' result keeps the utility's error text in Information.
            If FileUtils.DeleteFile(mFullName, False, False) Then
                mDeleted = True
                mParentFolder.IsModified = True
                Return True
            End If
            mInformation = FileUtils.LastErrorDescription
            Return False
        Catch eException As Exception
            ' Exceptions are reported through Information and a False result instead of
            ' propagating to the caller.
            mInformation = eException.Message
            Return False
        End Try
    End Function

    Public Sub ClearFiltering()
        ' The next DisplayThisFile call will ask its filter again.
        mDisplayMe = Nothing
    End Sub

    Public Function DisplayThisFile(ByVal pDisplayFilter As DisplayFilter) As Boolean
        ' Only the first call consults the filter; later calls return the cached result even if a
        ' different filter is passed.
        If Not mDisplayMe.HasValue Then
            mDisplayMe = pDisplayFilter.DisplayThisFile(Me)
        End If
        Return CBool(mDisplayMe)
    End Function
#End Region
End Class
