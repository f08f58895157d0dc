''' <summary>
''' Holds a profile's export options and a reference-anchor region, each with defaults and a Clone
''' that copies every property into a new, independent instance.
''' </summary>
Public Class ProfileExportSettings
    Public Property ExportFormat As String = "CSV"
    Public Property CsvSeparator As String = ";"
    Public Property UseQuotes As Boolean = True
    Public Property MetaColumnMode As Integer = 0
    Public Property ExportTargetPath As String = ""
    Public Property SaveMarkedFieldImages As Boolean = False

    ''' <summary>
    ''' Every property added to this class must also be listed here, or clones silently get the
    ''' default value instead.
    ''' </summary>
    Public Function Clone() As ProfileExportSettings
        Return New ProfileExportSettings() With {
            .ExportFormat = Me.ExportFormat,
            .CsvSeparator = Me.CsvSeparator,
            .UseQuotes = Me.UseQuotes,
            .MetaColumnMode = Me.MetaColumnMode,
            .ExportTargetPath = Me.ExportTargetPath,
            .SaveMarkedFieldImages = Me.SaveMarkedFieldImages
        }
    End Function
End Class

Public Class ReferenceAnchorDefinition
    ''' <summary>
    ''' A new anchor starts disabled with an empty name.
    ''' </summary>
    Public Property IsEnabled As Boolean = False
    Public Property AnchorName As String = ""

    ''' <summary>
    ''' These four default to zero, so an unset region has zero size.
    ''' </summary>
    Public Property X As Integer
    Public Property Y As Integer
    Public Property Width As Integer
    Public Property Height As Integer

    Public Property SearchMarginX As Integer = 80
    Public Property SearchMarginY As Integer = 80

    Public Property TemplateImageBase64 As String = ""

    ''' <summary>
    ''' Only value types and immutable strings are copied, so edits to the clone never reach the
    ''' source.
    ''' </summary>
    Public Function Clone() As ReferenceAnchorDefinition
        Return New ReferenceAnchorDefinition() With {
            .IsEnabled = Me.IsEnabled,
            .AnchorName = Me.AnchorName,
            .X = Me.X,
            .Y = Me.Y,
            .Width = Me.Width,
            .Height = Me.Height,
            .SearchMarginX = Me.SearchMarginX,
            .SearchMarginY = Me.SearchMarginY,
            .TemplateImageBase64 = Me.TemplateImageBase64
        }
    End Function
End Class
