''' <summary>
''' Expresses a byte count in binary terabytes as culture-formatted text with a TB suffix.
''' </summary>
Public Class TerabyteFormatter
	Implements ISizeFormatter

	''' <summary>
	''' 1024^4 = 1,099,511,627,776, so 1,649,267,441,664 bytes gives "1.50 TB".
	''' </summary>
	Const cDiv As Int64 = 1024L * 1024L * 1024L * 1024L
	Public Function FormatSize(ByVal pSize As Long) As String Implements ISizeFormatter.FormatSize
		' The / operator returns a Double here, so fractional terabytes are kept.
		Dim lTeraByte As Double = pSize / cDiv
		Return String.Format("{0:F} TB", lTeraByte)
	End Function
End Class
