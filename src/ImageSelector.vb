''' <summary>
''' Maps a folder to a pair of image indices, one for the normal state and one for the selected
''' state, returned as an immutable ImageSelectorResponse; special folders use the same index for
''' both states.
''' </summary>
Public Class ImageSelector
	Public Const cFolderImage As Integer = 0
	Public Const cOpenFolderImage As Integer = 1
	Public Const cComputerImage As Integer = 2
	Public Const cFloppyImage As Integer = 3
	Public Const cDriveImage As Integer = 4
	Public Const cCDImage As Integer = 5
	Public Const cNetworkDriveImage As Integer = 6
	Public Const cMemoryImage As Integer = 7
	Public Const cRecycleImage As Integer = 8

	Public Shared Function GetImageIndexForFolder(pFolder As Folder) As ImageSelectorResponse

		' The checks run in this order and the first true flag wins, so a folder flagged both IsCD
		' and IsDrive gets cCDImage (5).
		If pFolder.IsComputer Then
			Return New ImageSelectorResponse(cComputerImage, cComputerImage)
		ElseIf pFolder.IsCD Then
			Return New ImageSelectorResponse(cCDImage, cCDImage)
		ElseIf pFolder.IsNetwork Then
			Return New ImageSelectorResponse(cNetworkDriveImage, cNetworkDriveImage)
		ElseIf pFolder.IsRam Then
			Return New ImageSelectorResponse(cMemoryImage, cMemoryImage)
		ElseIf pFolder.IsFloppy Then
			Return New ImageSelectorResponse(cFloppyImage, cFloppyImage)
		ElseIf pFolder.IsDrive Then
			Return New ImageSelectorResponse(cDriveImage, cDriveImage)
		Else
			' Only ordinary folders switch images on selection: 0 when unselected, 1 (the open
			' folder) when selected.
			Return New ImageSelectorResponse(cFolderImage, cOpenFolderImage)
		End If
	End Function

End Class

''' <summary>
''' Holds the two indices chosen by GetImageIndexForFolder, and they cannot be changed after
''' construction.
''' </summary>
Public Class ImageSelectorResponse
	Private mImageIndex As Integer
	Private mSelecedImageIndex As Integer

	Public Sub New(pImageIndex As Integer, pSelecedImageIndex As Integer)
		mImageIndex = pImageIndex
		mSelecedImageIndex = pSelecedImageIndex
	End Sub

	Public ReadOnly Property ImageIndex As Integer
		Get
			Return mImageIndex
		End Get
	End Property

	Public ReadOnly Property SelectedImageIndex As Integer
		Get
			Return mSelecedImageIndex
		End Get
	End Property
End Class
