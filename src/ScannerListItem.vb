''' <summary>
''' Scanner entry for list controls; ToString returns DisplayName, so lists show that text while
''' DeviceId is kept alongside.
''' </summary>
Public Class ScannerListItem
    Public Property DisplayName As String
    Public Property DeviceId As String

    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class
