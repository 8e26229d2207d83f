''' <summary>
''' Shows a byte count in petabytes; the Long literals (1024L) keep the five-fold product of 1024
''' from overflowing Integer arithmetic.
''' </summary>
Public Class PetabyteFormatter
	Implements ISizeFormatter

	Const cDiv As Int64 = 1024L * 1024L * 1024L * 1024L * 1024L

	Public Function FormatSize(ByVal pSize As Long) As String Implements ISizeFormatter.FormatSize
		Dim lPetaByte As Double = pSize / cDiv
		Return String.Format("{0:F} PB", lPetaByte)
	End Function

End Class
