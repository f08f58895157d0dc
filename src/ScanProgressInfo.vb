''' <summary>
''' Progress snapshot of the current index against the total count, plus the current file.
''' </summary>
Public Class ScanProgressInfo
    Public Property CurrentIndex As Integer
    Public Property TotalCount As Integer
    Public Property CurrentFile As String
End Class
