Public Class GigaByteFormatter
    Implements ISizeFormatter

#Region "Declarations"

    Const cDiv As Long = 1024 * 1024 * 1024 'bei Platte = 1000 * 1000 * 1000 !

#End Region

#Region "Public Methoden"

    Public Function FormatSize(pSize As Long) As String Implements ISizeFormatter.FormatSize
        Dim lResult As String
        ' Example: 3221225472 bytes show as 3.00 GB; anything under 0.005 GB shows as 0.00 GB.
        lResult = String.Format("{0:F} GB", pSize / cDiv)
        Return lResult
    End Function

#End Region

End Class
