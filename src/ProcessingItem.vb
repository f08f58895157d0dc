''' <summary>
''' Holds one input file's path, name, folder, timestamp and PDF page-selection state. The strings
''' default to empty and PageCount defaults to 1.
''' </summary>
Public Class ProcessingItem
    Public Property FilePath As String = ""
    Public Property FileName As String = ""
    Public Property RelativeFolder As String = ""
    Public Property LastWriteTime As Date
    Public Property IsPdf As Boolean = False
    Public Property PageCount As Integer = 1
    Public Property SelectedPageIndex As Integer? = Nothing
    Public Property SelectedPageLabel As String = ""
    Public Property PageSelectionText As String = ""
End Class
