' Decides whether folders and files appear in a listing. Callers set the public Enabled flags and
' their paired Value fields, then call DisplayThisFolder or DisplayThisFile for each item. A file
' is shown only if it passes every enabled test. The name pattern is compiled once into a cached
' Regex, which is rebuilt after RegExValue changes. IsFilterEnabled reports whether any file test
' is switched on.
Imports System
Imports System.Text.RegularExpressions

Public Class DisplayFilter

#Region "Constructor"

#End Region

#Region "Public Properites"

    ''' <summary>
    ''' Each Enabled flag turns on its paired Value field. A Value whose flag is off is never read.
    ''' </summary>
    Public CreatedBeforeEnabled As Boolean
    ''' <summary>
    ''' Before bounds are exclusive, so a file created exactly at CreatedBeforeValue is hidden.
    ''' After bounds are inclusive.
    ''' </summary>
    Public CreatedBeforeValue As Date

    Public CreatedAfterEnabled As Boolean
    Public CreatedAfterValue As Date

    Public LastAccessedBeforeEnabled As Boolean
    Public LastAccessedBeforeValue As Date

    Public LastAccessedAfterEnabled As Boolean
    Public LastAccessedAfterValue As Date

    Public LastModifiedBeforeEnabled As Boolean
    Public LastModifiedBeforeValue As Date

    Public LastModifiedAfterEnabled As Boolean
    Public LastModifiedAfterValue As Date

    ''' <summary>
    ''' Both size bounds are inclusive. With LargerThanValue 100 and SmallerThanValue 200, files of
    ''' 100 and 200 bytes both pass.
    ''' </summary>
    Public LargerThanEnabled As Boolean
    Public LargerThanValue As Long

    Public SmallerThanEnabled As Boolean
    Public SmallerThanValue As Long

    Public RegExEnabled As Boolean
    Private mRegExValue As String
    Private mRegExEngine As Regex
    Private mRegExEngineLock As New Object
    Public Property RegExValue() As String
        Get
            Return Me.mRegExValue
        End Get
        Set(ByVal value As String)
            Me.mRegExValue = value
            ' Dropping the cached engine makes the next RegExEngine read compile the new pattern.
            Me.mRegExEngine = Nothing
        End Set
    End Property
    Public ReadOnly Property RegExEngine() As Regex
        Get
            ' The outer check skips the lock once the engine exists. The inner check stops two
            ' threads that both waited on the lock from each compiling.
            If Me.mRegExEngine Is Nothing Then
                SyncLock mRegExEngineLock
                    If Me.mRegExEngine Is Nothing Then
                        mRegExEngine = New Regex(Me.RegExValue)
                    End If
                End SyncLock
            End If
            Return Me.mRegExEngine
        End Get
    End Property
    Public FoldersWithVisibleFiles As Boolean

#End Region

#Region "Public Methods"

    Public Function DisplayThisFolder(ByVal pFolder As Folder) As Boolean
        If pFolder Is Nothing Then Return False
        ' A folder with no files is hidden only while FoldersWithVisibleFiles is set.
        If Me.FoldersWithVisibleFiles And pFolder.FileCount = 0 Then
            Return False
        End If
        Return True
    End Function

    Public Function DisplayThisFile(ByVal pFile As File) As Boolean
        ' The tests run in this order, and the first one that fails returns False.
        Try
            If Me.CreatedBeforeEnabled Then
                If pFile.CreationTime >= Me.CreatedBeforeValue Then Return False
            End If
            If Me.CreatedAfterEnabled Then
                If pFile.CreationTime < Me.CreatedAfterValue Then Return False
            End If
            If Me.LastAccessedBeforeEnabled Then
                If pFile.LastAccessTime >= Me.LastAccessedBeforeValue Then Return False
            End If
            If Me.LastAccessedAfterEnabled Then
                If pFile.LastAccessTime < Me.LastAccessedAfterValue Then Return False
            End If
            If Me.LastModifiedBeforeEnabled Then
                If pFile.LastWriteTime >= Me.LastModifiedBeforeValue Then Return False
            End If
            If Me.LastModifiedAfterEnabled Then
                If pFile.LastWriteTime < Me.LastModifiedAfterValue Then Return False
            End If
            If Me.LargerThanEnabled Then
                If pFile.Size < Me.LargerThanValue Then Return False
            End If
            If Me.SmallerThanEnabled Then
                If pFile.Size > Me.SmallerThanValue Then Return False
            End If
            If Me.RegExEnabled Then
                ' IsMatch is unanchored, so the pattern "txt" accepts "a.txt.bak".
                If Not Me.RegExEngine.IsMatch(pFile.Name) Then Return False
            End If

            Return True
        Catch ex As Exception
            ' Any exception, such as an invalid pattern failing to compile, shows the file rather
            ' than hiding it.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' FoldersWithVisibleFiles is not counted here, because only file tests are checked.
    ''' </summary>
    Public Function IsFilterEnabled() As Boolean
        Try
            If Me.CreatedBeforeEnabled Then Return True
            If Me.CreatedAfterEnabled Then Return True
            If Me.LastAccessedBeforeEnabled Then Return True
            If Me.LastAccessedAfterEnabled Then Return True
            If Me.LastModifiedBeforeEnabled Then Return True
            If Me.LastModifiedAfterEnabled Then Return True
            If Me.LargerThanEnabled Then Return True
            If Me.SmallerThanEnabled Then Return True
            If Me.RegExEnabled Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
