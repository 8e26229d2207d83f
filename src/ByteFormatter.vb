''' <summary>
''' Formatiert die Ausgabe im einfachsten Format. Ausgabe: Anzahl Bytes.
''' </summary>
Public Class ByteFormatter
    Implements ISizeFormatter

#Region "Public Methoden"

    Public Function FormatSize(pSize As Long) As String Implements ISizeFormatter.FormatSize
        ' Plain digits with no unit or thousands separator; negative sizes keep their minus sign.
        Return pSize.ToString
    End Function

#End Region

End Class
