' Adds or removes per-user Explorer context-menu entries that launch this executable on a folder
' and on a folder's background, after asking the user to confirm. Both operations first delete the
' keys under the older names. They then write or delete the Directory keys. Only the result for
' the first Directory key decides the return value and the error message.
Imports ElraVan.Common

Public Class ShellIntegration

	Private Const COldShellIntegrationKey As String = "HKEY_CURRENT_USER\Software\Classes\Folder\shell\Elravan TreeSize"
	Private Const COld2ShellIntegrationKey As String = "HKEY_CURRENT_USER\Software\Classes\Folder\shell\Elravan FolderUsage"
	Public Const CShellIntegrationKey As String = "HKEY_CURRENT_USER\Software\Classes\Directory\shell\Elravan FolderUsage"
	Public Const CShellIntegrationCommandKey As String = "HKEY_CURRENT_USER\Software\Classes\Directory\shell\Elravan FolderUsage\command"
	Public Const CShellBackgroundIntegrationKey As String = "HKEY_CURRENT_USER\Software\Classes\Directory\Background\shell\Elravan FolderUsage"
	Public Const CShellBackgroundIntegrationCommandKey As String = "HKEY_CURRENT_USER\Software\Classes\Directory\Background\shell\Elravan FolderUsage\command"


	Private ReadOnly _applicationPath As String
	Public ReadOnly ShellIntegrationCommand As String
	Public ReadOnly ShellBackgroundIntegrationCommand As String
	Private ReadOnly _ShellIntegrationIcon As String


	' using My to get path to avoid security problem in regedit
	Public Sub New()
		_applicationPath = $"{My.Application.Info.DirectoryPath}\{My.Application.Info.AssemblyName}.exe"
		' %1 passes the clicked folder's path, and the quotes keep paths with spaces together as
		' one argument.
		ShellIntegrationCommand = $"""{_applicationPath}"" ""%1"""
		' For a background click, Explorer supplies the open folder through %V rather than %1.
		ShellBackgroundIntegrationCommand = $"""{_applicationPath}"" ""%V"""
		_ShellIntegrationIcon = $"""{_applicationPath}"""
	End Sub


	Public Function AddShellIntegration() As Boolean
		If MsgBox("Do you like to add FolderUsage to the right click menu of folders?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			' The entries under the older key names are removed first, so that only the Directory
			' entries remain.
			RegUtilities.DeleteKey(COldShellIntegrationKey)
			RegUtilities.DeleteKey(COld2ShellIntegrationKey)

			' Writing the default (empty-named) value of the command subkey sets what Explorer
			' runs. The Icon and background entries are written only after this write succeeds,
			' and their results are not checked.
			Dim lResult As Boolean = RegUtilities.SetKeyValue(CShellIntegrationCommandKey, "", ShellIntegrationCommand)
			If Not lResult Then
				MsgBox("Unable to modify registry! Try running as administrator!")
				Return False
			Else
				RegUtilities.SetKeyValue(CShellIntegrationKey, "Icon", _ShellIntegrationIcon)

				' Also enable the same for the folder background
				RegUtilities.SetKeyValue(CShellBackgroundIntegrationCommandKey, "", ShellBackgroundIntegrationCommand)
				RegUtilities.SetKeyValue(CShellBackgroundIntegrationKey, "Icon", _ShellIntegrationIcon)

				Return True
			End If
		Else
			' Nothing converts to False for a Boolean, so callers cannot tell declining apart from
			' a failed registry write.
			Return Nothing
		End If
	End Function

	Public Function RemoveShellIntegration() As Boolean
		If MsgBox("Do you like to remove FolderUsage from the right click menu of folders?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			RegUtilities.DeleteKey(COldShellIntegrationKey)
			RegUtilities.DeleteKey(COld2ShellIntegrationKey)
			' Only this deletion's result is checked. The older keys and the background key are
			' removed regardless of their outcome.
			Dim lResult As Boolean = RegUtilities.DeleteKey(CShellIntegrationKey)
			If Not lResult Then
				MsgBox("Unable to modify registry! Try running as administrator!")
				Return False
			Else
				' also Remove for folder background
				RegUtilities.DeleteKey(CShellBackgroundIntegrationKey)
				Return True
			End If
		Else
			Return Nothing
		End If
	End Function
End Class
