Public Class KiloByteFormatter
    Implements ISizeFormatter

#Region "Declarations"

    Const cDiv As Long = 1024 'bei Platte = 1000 !

#End Region

#Region "Public Methoden"

    Public Function FormatSize(pSize As Long) As String Implements ISizeFormatter.FormatSize
        Dim lResult As String
        ' Integer division drops the remainder: 1535 bytes show as "1 kB", anything below 1024 as
        ' "0 kB".
        lResult = String.Format("{0} kB", pSize \ cDiv)
        Return lResult
    End Function

#End Region

End Class
