''' <summary>
''' Named profile of field definitions, with reference anchor and export settings both Nothing by
''' default.
''' </summary>
Public Class RectProfileItem
    Public Property ProfileName As String = "profil1"
    Public Property Fields As New List(Of FieldDefinition)
    Public Property ReferenceAnchor As ReferenceAnchorDefinition = Nothing
    Public Property ExportSettings As ProfileExportSettings = Nothing
End Class
