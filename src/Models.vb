''' <summary>
''' Two settings classes hold configuration for pulling values out of documents. One describes a
''' named text-formatting rule built on a regex pattern, with an optional replacement, upper-casing,
''' trimming and an empty-on-no-match switch. The other describes one field: its source, a pixel
''' region, lookup-file settings, export options, a role and an action. A field points to a format
''' only through the FormatName string, not by object reference. Every property has a default, so a
''' freshly created instance is usable before anything is set.
''' </summary>
Public Class CustomFormatDefinition

    ' Name des Formats (z. B. "pos_suffix")
    Public Property Name As String = ""

    ' Regex-basierter Modus:
    Public Property Mode As String = "regex_match"

    ' Regex-Pattern
    Public Property Pattern As String = ""

    ' Ersetzungstext (nur bei regex_replace)
    Public Property Replacement As String = ""

    ' Optional: Groß-/Kleinbuchstaben
    Public Property ToUpper As Boolean = False
    ''' <summary>
    ''' Trim is the only switch here that defaults to True, so whitespace is removed unless turned
    ''' off.
    ''' </summary>
    Public Property Trim As Boolean = True

    ' Optional: Wenn kein Treffer -> leerer String statt Original
    Public Property EmptyIfNoMatch As Boolean = False

    ''' <summary>
    ''' Keeps a public parameterless constructor, so instances can be made with New and filled
    ''' through property setters.
    ''' </summary>
    Public Sub New()
    End Sub

End Class

Public Class FieldDefinition
    Public Property Name As String = "NeuesFeld"
    Public Property SourceType As String = "image_region" ' z.B. image_region, barcode, qrcode, pdf_text etc.
    Public Property SourceParameter As String = ""

    ''' <summary>
    ''' The four coordinates default to 0, so a new field has an empty region at the origin until it
    ''' is set.
    ''' </summary>
    Public Property X As Integer
    Public Property Y As Integer
    Public Property Width As Integer
    Public Property Height As Integer

    Public Property LookupEnabled As Boolean = False
    Public Property LookupFilePath As String = ""
    Public Property LookupKeyField As String = ""
    Public Property LookupKeyColumnName As String = ""
    Public Property LookupReturnField As String = ""
    ''' <summary>
    ''' A new lookup assumes semicolon-separated values with a header row.
    ''' </summary>
    Public Property LookupSeparator As String = ";"
    Public Property LookupHasHeader As Boolean = True

    Public Property FormatName As String = "text"
    ''' <summary>
    ''' ExportOrder defaults to 0, so fields never given an order all share the same value.
    ''' </summary>
    Public Property ExportOrder As Integer

    Public Property SaveImageCrop As Boolean = False

    Public Property IsEnabled As Boolean = True
    Public Property ExportToTable As Boolean = True
    Public Property ExportColumnName As String = ""

    ''' <summary>
    ''' Role and action are free strings, so an unlisted value is not rejected at this level.
    ''' </summary>
    Public Property FieldRole As String = "data" ' data, group, page_marker, section_end, page_end, stop_field, list_item, header, footer, repeating_header
    Public Property ActionEnabled As Boolean = False
    Public Property ActionType As String = "" ' extend_group, end_group, end_page, end_section, stop_processing, replicate_anchor_value, ocr_confirm, current line, first_line, last_line, reverse_page
    Public Property ActionCondition As String = ""
    Public Property ActionParameter As String = ""

    ''' <summary>
    ''' Passes the stored values through unchecked, so zero or negative sizes come back as they are.
    ''' </summary>
    Public Function ToRectangle() As Rectangle
        Return New Rectangle(X, Y, Width, Height)
    End Function

    ''' <summary>
    ''' A blank or whitespace-only column name counts as unset. For example, "  " with Name "Total"
    ''' gives "Total", while "Sum" gives "Sum".
    ''' </summary>
    Public Function GetEffectiveExportColumnName() As String
        If Not String.IsNullOrWhiteSpace(ExportColumnName) Then
            Return ExportColumnName
        End If
        Return Name
    End Function

    ''' <summary>
    ''' Copies all 25 properties one by one. Each is a string, Boolean or Integer, so the copy
    ''' shares no mutable state with the original. A property added to the class must also be added
    ''' here, or clones get its default.
    ''' </summary>
    Public Function Clone() As FieldDefinition
        Return New FieldDefinition() With {
            .Name = Me.Name,
            .SourceType = Me.SourceType,
            .SourceParameter = Me.SourceParameter,
            .X = Me.X,
            .Y = Me.Y,
            .Width = Me.Width,
            .Height = Me.Height,
            .LookupEnabled = Me.LookupEnabled,
            .LookupFilePath = Me.LookupFilePath,
            .LookupKeyField = Me.LookupKeyField,
            .LookupKeyColumnName = Me.LookupKeyColumnName,
            .LookupReturnField = Me.LookupReturnField,
            .LookupSeparator = Me.LookupSeparator,
            .LookupHasHeader = Me.LookupHasHeader,
            .FormatName = Me.FormatName,
            .ExportOrder = Me.ExportOrder,
            .SaveImageCrop = Me.SaveImageCrop,
            .IsEnabled = Me.IsEnabled,
            .ExportToTable = Me.ExportToTable,
            .ExportColumnName = Me.ExportColumnName,
            .FieldRole = Me.FieldRole,
            .ActionEnabled = Me.ActionEnabled,
            .ActionType = Me.ActionType,
            .ActionCondition = Me.ActionCondition,
            .ActionParameter = Me.ActionParameter
        }
    End Function

End Class
