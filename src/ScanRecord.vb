''' <summary>
''' One scanned file name with two string-keyed maps, field values and raw field values.
''' </summary>
Public Class ScanRecord
    Public Property FileName As String
    Public Property FieldValues As New Dictionary(Of String, String)
    Public Property RawFieldValues As New Dictionary(Of String, String)
End Class
