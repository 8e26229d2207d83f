''' <summary>
''' Shows a byte count in whole kilobytes using integer division, so 2047 bytes gives 1 kB.
''' </summary>
Public Class KilobyteFormatter
	Implements ISizeFormatter

	Const cDiv As Int64 = 1024

	Public Function FormatSize(ByVal pSize As Long) As String Implements ISizeFormatter.FormatSize
		Dim lKiloByte As Int64 = pSize \ cDiv
		Return String.Format("{0} kB", lKiloByte)
	End Function

End Class
