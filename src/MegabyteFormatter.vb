''' <summary>
''' Shows a byte count in megabytes (divided by 1024²) with fixed-point formatting, e.g. 5242880
''' bytes gives 5.00 MB.
''' </summary>
Public Class MegabyteFormatter
	Implements ISizeFormatter
	Const cDiv As Int64 = 1024 * 1024
	Public Function FormatSize(ByVal pSize As Long) As String Implements ISizeFormatter.FormatSize
		Dim lMegaByte As Double = pSize / cDiv
		Return String.Format("{0:F} MB", lMegaByte)
	End Function

End Class
