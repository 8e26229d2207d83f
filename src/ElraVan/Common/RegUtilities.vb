Namespace Global.ElraVan.Common
	''' <summary>
	''' Works on full key names such as "HKEY_CURRENT_USER\Software\...".
	''' </summary>
	Public Class RegUtilities
		''' <summary>
		''' Writes a value, creating the key where it is missing. An empty value name writes the
		''' key's default value.
		''' </summary>
		Public Shared Function SetKeyValue(ByVal pKey As String, ByVal pValueName As String, ByVal pValue As String) As Boolean
			Try
				Registry.SetValue(pKey, pValueName, pValue)
				Return True
			Catch eException As Exception
				Return False
			End Try
		End Function

		''' <summary>
		''' Deletes the key and all beneath it. A missing key counts as deleted.
		''' </summary>
		Public Shared Function DeleteKey(ByVal pKey As String) As Boolean
			Try
				Dim lSeparator As Integer = pKey.IndexOf("\"c)
				Dim lBaseKey As RegistryKey
				Select Case pKey.Substring(0, lSeparator)
					Case "HKEY_CURRENT_USER"
						lBaseKey = Registry.CurrentUser
					Case "HKEY_LOCAL_MACHINE"
						lBaseKey = Registry.LocalMachine
					Case "HKEY_CLASSES_ROOT"
						lBaseKey = Registry.ClassesRoot
					Case Else
						Return False
				End Select
				lBaseKey.DeleteSubKeyTree(pKey.Substring(lSeparator + 1), False)
				Return True
			Catch eException As Exception
				Return False
			End Try
		End Function
	End Class
End Namespace
