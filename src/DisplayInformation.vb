' Contracts for reporting status text, folder selection, control enabling and cursor changes, plus
' turning a size into text.
Imports System.Windows

Public Interface IDisplayInformation
    Sub UpdateStatusBar(pText As String)
    Sub SelectFolder(pPath As String)
    Sub EnableControls(pEnabled As Boolean)
    Sub SetCursor(pCursor As System.Windows.Forms.Cursor)
End Interface

Public Interface ISizeFormatter
    Function FormatSize(pSize As Long) As String
End Interface
