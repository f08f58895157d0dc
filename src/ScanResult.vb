''' <summary>
''' Scan outcome: success flag, a message that starts empty, and a list of file names.
''' </summary>
Public Class ScanResult
    Public Property Success As Boolean
    Public Property Message As String = ""
    Public Property Files As New List(Of String)
End Class
