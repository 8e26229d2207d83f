Namespace Global.ElraVan.Common
	Public Class FileUtilities
		Private mLastErrorDescription As String = String.Empty

		''' <summary>
		''' The reason why the last DeleteFile failed.
		''' </summary>
		Public ReadOnly Property LastErrorDescription() As String
			Get
				Return mLastErrorDescription
			End Get
		End Property

		''' <summary>
		''' Deletes a file, permanently unless pToRecycleBin is set. Returns True on success.
		''' </summary>
		Public Function DeleteFile(ByVal pPath As String, ByVal pToRecycleBin As Boolean, ByVal pShowDialogs As Boolean) As Boolean
			Try
				If pToRecycleBin OrElse pShowDialogs Then
					My.Computer.FileSystem.DeleteFile(pPath, If(pShowDialogs, UIOption.AllDialogs, UIOption.OnlyErrorDialogs),
						If(pToRecycleBin, RecycleOption.SendToRecycleBin, RecycleOption.DeletePermanently))
				Else
					System.IO.File.Delete(pPath)
				End If
				mLastErrorDescription = String.Empty
				Return True
			Catch eException As Exception
				mLastErrorDescription = eException.Message
				Return False
			End Try
		End Function
	End Class
End Namespace
