''' <summary>
''' Shows a byte count in gigabytes (divided by 1024³), e.g. 1610612736 bytes gives 1.50 GB.
''' </summary>
Public Class GigabyteFormatter
	Implements ISizeFormatter
	Const cDiv As Int64 = 1024 * 1024 * 1024

	Public Function FormatSize(ByVal pSize As Long) As String Implements ISizeFormatter.FormatSize
		Dim lGigaByte As Double = pSize / cDiv
		Return String.Format("{0:F} GB", lGigaByte)
	End Function
End Class
