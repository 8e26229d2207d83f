Public Class MegaByteFormatter
    Implements ISizeFormatter

#Region "Declarations"

    Const cDiv As Long = 1024 * 1024 'bei Platte = 1000 * 1000 !

#End Region

#Region "Public Methoden"

    Public Function FormatSize(pSize As Long) As String Implements ISizeFormatter.FormatSize
        Dim lResult As String

        ' Floating division keeps the fraction; F uses the current culture's decimal separator:
        ' 1572864 bytes show as 1.50 MB.
        lResult = String.Format("{0:F} MB", pSize / cDiv)
        Return lResult
    End Function

#End Region

End Class
