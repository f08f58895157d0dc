' Each DataRow becomes its own HTML file, built by filling a UTF-8 template's {{Name}} or
' {{Name|filter}} placeholders. ExportRows reads the template once and resolves and creates the
' output folder. For each row it builds a case-insensitive value dictionary and applies it twice:
' to the template with HTML encoding and to the file name pattern without encoding. It then cleans
' the name, forces an .html or .htm extension and picks a path that does not overwrite an existing
' file. GetAvailablePlaceholders offers the built-in names plus one per export field.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Optionen für den HTML-Export.
''' </summary>
Public Class HtmlTemplateExportOptions

    Public Property TemplatePath As String = ""
    ''' <summary>
    ''' A path with an extension only contributes its directory, because the file name always comes
    ''' from FileNamePattern (see ResolveOutputFolder).
    ''' </summary>
    Public Property OutputPathOrFolder As String = "" '=>  Hier kann ein Ordner ODER eine Datei angegeben werden.
    ''' <summary>
    ''' Filled with the same placeholders as the template but never HTML-encoded; if it is Nothing,
    ''' ExportRows falls back to this same default.
    ''' </summary>
    Public Property FileNamePattern As String = "Dokument_{{Index}}.html"
    Public Property OpenExplorerAfterExport As Boolean = True

End Class

Public Class HtmlTemplateExportResult

    Public Property CreatedFiles As New List(Of String)

    Public ReadOnly Property Count As Integer
        Get
            ' Guards against CreatedFiles having been set to Nothing through its setter.
            Return If(CreatedFiles Is Nothing, 0, CreatedFiles.Count)
        End Get
    End Property

End Class

Public Module HtmlTemplateExporter

    ''' <summary>
    ''' Exportiert jede DataRow als eigene HTML-Datei.
    ''' </summary>
    Public Function ExportRows(ByVal resultsTable As DataTable,
                               ByVal rows As IEnumerable(Of DataRow),
                               ByVal exportFields As IEnumerable(Of FieldDefinition),
                               ByVal metaColumnMode As Integer,
                               ByVal options As HtmlTemplateExportOptions) As HtmlTemplateExportResult

        If resultsTable Is Nothing Then Throw New ArgumentNullException(NameOf(resultsTable))
        If options Is Nothing Then Throw New ArgumentNullException(NameOf(options))
        If String.IsNullOrWhiteSpace(options.TemplatePath) Then Throw New ArgumentException("Keine HTML-Vorlage angegeben.")
        ' All template checks run before any folder is created or file is written, so a bad
        ' template leaves the disk untouched.
        If Not File.Exists(options.TemplatePath) Then Throw New FileNotFoundException("HTML-Vorlage wurde nicht gefunden.", options.TemplatePath)

        ' Read once and reused for every row.
        Dim templateText As String =
            File.ReadAllText(options.TemplatePath, Encoding.UTF8)

        Dim outputFolder As String =
            ResolveOutputFolder(options.OutputPathOrFolder)

        If Not Directory.Exists(outputFolder) Then _
            Directory.CreateDirectory(outputFolder)

        Dim result As New HtmlTemplateExportResult
        ' Starts at 1 and advances only after a file is written, so {{Index}} follows row order:
        ' the third row yields 3.
        Dim index As Integer = 1

        For Each row As DataRow In rows

            Dim values As Dictionary(Of String, String) =
                BuildPlaceholderDictionary(row,
                                           exportFields,
                                           metaColumnMode,
                                           index)

            ' Encoding keeps field text such as "<b>" from turning into markup; the file name
            ' below is not encoded, otherwise entities like &amp; would end up in it.
            Dim html As String =
                ApplyTemplate(templateText, values, encodeHtml:=True)

            Dim fileName As String =
                ApplyTemplate(If(options.FileNamePattern, "Dokument_{{Index}}.html"),
                              values,
                              encodeHtml:=False)

            ' Cleaned before the extension check, so the check sees the final name.
            fileName = SanitizeFileNameKeepExtension(fileName)

            ' Example: the pattern "Bericht_{{ID}}.txt" with ID 7 gives "Bericht_7.txt", which
            ' becomes "Bericht_7.txt.html".
            If Not fileName.EndsWith(".html", StringComparison.OrdinalIgnoreCase) _
            AndAlso
            Not fileName.EndsWith(".htm", StringComparison.OrdinalIgnoreCase) Then

                fileName &= ".html"

            End If

            ' Adds a numeric suffix on a clash, so rows that produce the same name, or files from
            ' earlier runs, are never overwritten.
            Dim outputFile As String =
                GetUniqueFilePath(Path.Combine(outputFolder,
                                               fileName))

            File.WriteAllText(outputFile,
                              html,
                              Encoding.UTF8)

            result.CreatedFiles.Add(outputFile)

            index += 1

        Next

        Return result

    End Function

    ''' <summary>
    ''' Built-in keys are set first, then meta columns, then export fields, so a field whose name
    ''' equals a built-in key, ignoring case, replaces that key's value.
    ''' </summary>
    Public Function BuildPlaceholderDictionary(ByVal row As DataRow,
                                               ByVal exportFields As IEnumerable(Of FieldDefinition),
                                               ByVal metaColumnMode As Integer,
                                               ByVal index As Integer) As Dictionary(Of String, String)

        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        values("Index") = index.ToString()
        ' Today and Now are read on every call, so rows written across midnight or across a second
        ' can show different values.
        values("Heute") = Date.Today.ToString("yyyy-MM-dd")
        values("Heute_DE") = Date.Today.ToString("dd.MM.yyyy")
        values("Jetzt") = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        values("Jetzt_DE") = Date.Now.ToString("dd.MM.yyyy HH:mm:ss")

        If row IsNot Nothing AndAlso row.Table IsNot Nothing Then

            ' Keys for the double-underscore meta columns exist only when the table has those
            ' columns; otherwise their placeholders render empty.
            If row.Table.Columns.Contains("__RowId") Then
                values("ID") = Convert.ToString(row("__RowId"))
            End If

            If row.Table.Columns.Contains("__FileName") Then
                values("Datei") = Convert.ToString(row("__FileName"))
            End If

            If row.Table.Columns.Contains("__FullPath") Then
                values("Dateipfad") = Convert.ToString(row("__FullPath"))
            End If

        End If

        If exportFields IsNot Nothing Then

            For Each field As FieldDefinition In exportFields

                Dim columnName As String =
                    field.GetEffectiveExportColumnName()

                If row.Table.Columns.Contains(columnName) Then
                    ' A DBNull cell becomes an empty string through Convert.ToString.
                    values(columnName) = Convert.ToString(row(columnName))
                Else
                    ' A missing column still gets a key, so the placeholder resolves to empty text
                    ' rather than being left as raw text.
                    values(columnName) = ""
                End If

            Next

        End If

        Return values

    End Function

    ''' <summary>
    ''' Example: "{{ Name | upper }}" captures the name "Name" and the filter "upper". Names not in
    ''' the dictionary become empty strings, and unknown filters are ignored.
    ''' </summary>
    Public Function ApplyTemplate(ByVal template As String,
                                  ByVal values As Dictionary(Of String, String),
                                  Optional ByVal encodeHtml As Boolean = True) As String

        If template Is Nothing Then Return ""
        If values Is Nothing Then values = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Return Regex.Replace(template,
                             "\{\{\s*(?<name>[^\}\|]+?)\s*(\|(?<filter>[^\}]+))?\}\}",
                             Function(m As Match) As String

                                 Dim name As String = m.Groups("name").Value.Trim()
                                 Dim filter As String = If(m.Groups("filter").Success,
                                                           m.Groups("filter").Value.Trim().ToLowerInvariant(),
                                                           "")

                                 Dim value As String = ""

                                 ' A missing key and a Nothing value both yield an empty string.
                                 If values.ContainsKey(name) Then value = If(values(name), "")

                                 If filter = "upper" Then value = value.ToUpperInvariant()
                                 If filter = "lower" Then value = value.ToLowerInvariant()

                                 If encodeHtml Then

                                     value = WebUtility.HtmlEncode(value)

                                     ' Runs after encoding so the inserted <br> tags are not
                                     ' escaped. It does nothing when encodeHtml is False, which is
                                     ' the case for file names. vbCrLf is replaced first so one
                                     ' CRLF gives one <br>, not two.
                                     If filter = "br" OrElse filter = "nl2br" Then
                                         value = value.Replace(vbCrLf, "<br>").Replace(vbLf, "<br>").Replace(vbCr, "<br>")
                                     End If

                                 End If

                                 Return value

                             End Function)

    End Function

    ''' <summary>
    ''' ID, Datei and Dateipfad are listed even if the table lacks their meta columns. The result is
    ''' sorted, and duplicates that differ only in case are removed.
    ''' </summary>
    Public Function GetAvailablePlaceholders(ByVal exportFields As IEnumerable(Of FieldDefinition)) As List(Of String)

        Dim placeholders As New List(Of String) From {
            "{{Index}}",
            "{{Heute}}",
            "{{Heute_DE}}",
            "{{Jetzt}}",
            "{{Jetzt_DE}}",
            "{{ID}}",
            "{{Datei}}",
            "{{Dateipfad}}"
        }

        If exportFields IsNot Nothing Then

            For Each field As FieldDefinition In exportFields

                placeholders.Add("{{" & field.GetEffectiveExportColumnName() & "}}")

            Next

        End If

        Return placeholders _
            .Distinct(StringComparer.OrdinalIgnoreCase) _
            .OrderBy(Function(x) x) _
            .ToList()

    End Function

    ''' <summary>
    ''' Produces one table row per placeholder: an encoded label without braces and the raw {{...}}
    ''' token unencoded.
    ''' </summary>
    Private Function PlaceholderRows(ByVal placeholders As IEnumerable(Of String)) As String

        Dim sb As New StringBuilder

        For Each placeholder As String In placeholders

            Dim name As String = placeholder.Replace("{{", "").Replace("}}", "")

            sb.AppendLine("        <tr>")
            sb.AppendLine("          <td class=""label"">" & WebUtility.HtmlEncode(name) & "</td>")
            sb.AppendLine("          <td>" & placeholder & "</td>")
            sb.AppendLine("        </tr>")

        Next

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Examples: a non-existing "C:\Out\report.html" yields "C:\Out", and "report.html" yields the
    ''' startup path. "C:\Neu" has no extension and is returned as is; ExportRows then creates it. A
    ''' non-existing folder name with a dot, such as "Export.v2", is treated as a file path.
    ''' </summary>
    Public Function ResolveOutputFolder(ByVal pathOrFolder As String) As String

        ' Wenn kein Wert angegeben wird:
        If String.IsNullOrWhiteSpace(pathOrFolder) Then Return Path.Combine(Application.StartupPath, "Export")

        ' Wenn ein existierender Ordner angegeben wird:
        If Directory.Exists(pathOrFolder) Then Return pathOrFolder

        ' Wenn eine Datei/Pfadangabe angegeben wird, nimm den Ordner des Pfads.
        If Not String.IsNullOrWhiteSpace(Path.GetExtension(pathOrFolder)) Then

            Dim folder As String = Path.GetDirectoryName(pathOrFolder)

            If String.IsNullOrWhiteSpace(folder) Then

                Return Application.StartupPath

            Else

                Return folder

            End If

        End If
        Return pathOrFolder

    End Function

    ''' <summary>
    ''' Only the part before the extension is cleaned. Example: "a:b   c.html" becomes "a_b c.html".
    ''' </summary>
    Private Function SanitizeFileNameKeepExtension(ByVal fileName As String) As String

        If String.IsNullOrWhiteSpace(fileName) Then fileName = "Dokument.html"

        Dim extension As String = Path.GetExtension(fileName)
        Dim withoutExtension As String =
            If(String.IsNullOrWhiteSpace(extension),
               fileName,
               fileName.Substring(0, fileName.Length - extension.Length))

        For Each invalidChar As Char In Path.GetInvalidFileNameChars()
            withoutExtension = withoutExtension.Replace(invalidChar, "_"c)
        Next

        withoutExtension = Regex.Replace(withoutExtension, "\s+", " ").Trim()

        ' Invalid characters were already replaced with "_", so only a whitespace-only name
        ' reaches this point; for example " .html" becomes "Dokument.html".
        If String.IsNullOrWhiteSpace(withoutExtension) Then withoutExtension = "Dokument"

        Return withoutExtension & extension

    End Function

    ''' <summary>
    ''' Numbering starts at 2: if "Bericht.html" exists the result is "Bericht_2.html", then
    ''' "Bericht_3.html", and so on, with folder and extension kept.
    ''' </summary>
    Private Function GetUniqueFilePath(ByVal path1 As String) As String

        If Not File.Exists(path1) Then Return path1

        Dim folder As String = Path.GetDirectoryName(path1)
        Dim baseName As String = Path.GetFileNameWithoutExtension(path1)
        Dim extension As String = Path.GetExtension(path1)
        Dim index As Integer = 2

        Do

            Dim candidate As String =
                Path.Combine(folder, baseName & "_" & index.ToString() & extension)

            If Not File.Exists(candidate) Then Return candidate

            index += 1
        Loop
    End Function

End Module
