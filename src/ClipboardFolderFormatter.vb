' Builds a tab-indented text outline of a folder tree: the root's display line with no indent,
' then each non-deleted child the filter accepts, one tab deeper per level, recursing only into
' folders that were printed.
Imports System.Text

Public Class ClipboardFolderFormatter

	Public Function FormatFolderForClipboard(ByVal pFolder As Folder, ByVal pDisplayFilter As DisplayFilter, ByVal pFolderSizeFormatter As ISizeFormatter) As String
		Dim lSB As New StringBuilder
		lSB.AppendLine(pFolder.DisplayInformation(pFolderSizeFormatter))
		FormatFolderForClipboard(lSB, pFolder, pDisplayFilter, pFolderSizeFormatter, 1)
		Return lSB.ToString()
	End Function

	Private Sub FormatFolderForClipboard(ByVal pSB As StringBuilder, ByVal pFolder As Folder, ByVal pDisplayFilter As DisplayFilter, ByVal pFolderSizeFormatter As ISizeFormatter, ByVal pIndent As Integer)
		Dim lIndentString As String = New String(ControlChars.Tab, pIndent)

		For Each lFolder As Folder In pFolder.Folders
			If lFolder.Deleted Then Continue For

			' A rejected folder hides its whole subtree, because the recursive call happens only
			' inside this branch.
			If pDisplayFilter.DisplayThisFolder(lFolder) Then
				pSB.Append(lIndentString)
				pSB.AppendLine(lFolder.DisplayInformation(pFolderSizeFormatter))

				FormatFolderForClipboard(pSB, lFolder, pDisplayFilter, pFolderSizeFormatter, pIndent + 1)
			End If
		Next
	End Sub

End Class
