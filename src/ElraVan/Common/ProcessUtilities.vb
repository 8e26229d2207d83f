Namespace Global.ElraVan.Common
	Public Class ProcessUtilities
		''' <summary>
		''' Opens a document or a folder with the system's shell.
		''' </summary>
		Public Shared Sub ShellDoc(ByVal pDocument As String, Optional ByVal pWorkingFolder As String = "")
			Dim lStartInfo As New ProcessStartInfo(pDocument)
			lStartInfo.UseShellExecute = True
			lStartInfo.WorkingDirectory = pWorkingFolder
			Process.Start(lStartInfo)
		End Sub
	End Class
End Namespace
