' Exports the rows returned by GetRowsForExport to an Excel sheet, a JSON or XML file, a CSV file,
' or one HTML file per row built from a template. Both export buttons call export_data, which
' first checks the row count against the license limit. It then resolves the target: a Save dialog
' when the path box is empty, a default file name when a folder is given, and an extension forced
' to match the format. It offers to create a missing folder and then writes the output.
' GetExportFields and the system-column index of chkExportSysColumn fix the column order, which
' the header list, the Excel and CSV loops and the JSON/XML row dictionary all follow. The
' remaining methods build the hover tooltip for the export button and set up the preview panel and
' the editor tooltips.
Option Strict On
Imports System.Text.Json
Imports System.Text.Encodings.Web
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub export_data()
        Dim maxRows As Integer = LicenseManager.GetMaxRows()
        Dim rowsToExport As List(Of DataRow) = GetRowsForExport()
        ' hasSelection only changes the wording of the success message; GetRowsForExport alone
        ' decides which rows are written.
        Dim hasSelection As Boolean = DataGridView1.SelectedRows.Count > 0

        ' The empty check runs before the license check, so an empty result never reports the row
        ' limit.
        If rowsToExport.Count = 0 Then
            MessageBox.Show("Keine Daten zum Export vorhanden.")
            Exit Sub
        End If
        ' The comparison is strict, so exactly maxRows rows still export; with a limit of 100, 101
        ' rows stop here and nothing is written.
        If rowsToExport.Count > maxRows Then
            MessageBox.Show("Ihr aktueller Lizenztyp erlaubt maximal " & maxRows.ToString() & " Datensätze." & vbCrLf & vbCrLf &
                            "Bitte erweitern Sie Ihre Lizenz, um mehr Datensätze exportieren zu können.",
                            "Limit erreicht", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The format is trimmed and lower-cased, so "Excel" or " JSON " match; any text not named
        ' in the cases below is exported as CSV.
        Dim format As String = cmbExportFormat.Text.Trim().ToLowerInvariant()

        ' Without a results table nothing is exported; the only effect is a refreshed tooltip on
        ' the export button.
        If IsNothing(resultsTable) Then
            ToolTip1.SetToolTip(btnExport, BuildExportTooltipText())
            Exit Sub
        End If

        If resultsTable Is Nothing OrElse rowsToExport.Count = 0 Then
            MessageBox.Show("Keine Daten zum Export vorhanden")
            Exit Sub
        End If

        ' The box may hold a file path, a folder path or nothing, and each case is handled below.
        Dim exportFilePath As String = txtCSV_export_Folder.Text.Trim()

        ' An empty target opens a Save dialog set up for the format. The chosen file is written
        ' back into the box, so the next export reuses it without asking.
        If String.IsNullOrWhiteSpace(exportFilePath) Then
            Using dlg As New SaveFileDialog()
                Select Case format
                    Case "excel"
                        dlg.Title = "Excel-Datei speichern unter"
                        dlg.Filter = "Excel-Datei (*.xlsx)|*.xlsx|Alle Dateien (*.*)|*.*"
                        dlg.DefaultExt = "xlsx"
                        dlg.FileName = "export.xlsx"
                    Case "json"
                        dlg.Title = "JSON-Datei speichern unter"
                        dlg.Filter = "JSON-Datei (*.json)|*.json|Alle Dateien (*.*)|*.*"
                        dlg.DefaultExt = "json"
                        dlg.FileName = "export.json"
                    Case "xml"
                        dlg.Title = "XML-Datei speichern unter"
                        dlg.Filter = "XML-Datei (*.xml)|*.xml|Alle Dateien (*.*)|*.*"
                        dlg.DefaultExt = "xml"
                        dlg.FileName = "export.xml"
                    ' The HTML case sets no title, filter or default name; whatever path is chosen
                    ' is reduced to its folder further down.
                    Case "html-vorlage"
                    Case Else
                        dlg.Title = "CSV-Datei speichern unter"
                        dlg.Filter = "CSV-Datei (*.csv)|*.csv|Textdatei (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
                        dlg.DefaultExt = "csv"
                        dlg.FileName = "export.csv"
                End Select

                dlg.AddExtension = True
                dlg.OverwritePrompt = True

                ' Cancelling ends the export before the text box changes or any file is touched.
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

                exportFilePath = dlg.FileName
                txtCSV_export_Folder.Text = exportFilePath
            End Using
        End If

        ' When the path is an existing folder, a default file name is appended; a folder Out with
        ' format json becomes Out\export.json.
        If IO.Directory.Exists(exportFilePath) Then
            Select Case format
                Case "excel"
                    exportFilePath = IO.Path.Combine(exportFilePath, "export.xlsx")
                Case "json"
                    exportFilePath = IO.Path.Combine(exportFilePath, "export.json")
                Case "xml"
                    exportFilePath = IO.Path.Combine(exportFilePath, "export.xml")
                Case "html-vorlage"
                    exportFilePath = IO.Path.Combine(exportFilePath, "export.html")
                Case Else
                    exportFilePath = IO.Path.Combine(exportFilePath, "export.csv")
            End Select
        End If

        ' ChangeExtension replaces only the last extension. For Excel, "report.txt" becomes
        ' "report.xlsx" and "data" becomes "data.xlsx". A .txt picked through the CSV dialog's
        ' text filter is also turned into .csv.
        Select Case format
            Case "excel"
                If Not exportFilePath.ToLowerInvariant().EndsWith(".xlsx") Then
                    exportFilePath = IO.Path.ChangeExtension(exportFilePath, ".xlsx")
                End If
            Case "json"
                If Not exportFilePath.ToLowerInvariant().EndsWith(".json") Then
                    exportFilePath = IO.Path.ChangeExtension(exportFilePath, ".json")
                End If
            Case "xml"
                If Not exportFilePath.ToLowerInvariant().EndsWith(".xml") Then
                    exportFilePath = IO.Path.ChangeExtension(exportFilePath, ".xml")
                End If
            Case "html-vorlage"
                ' The HTML export writes many files, so it needs a folder. A file path, including
                ' the export.html appended above, is cut back to its parent directory.
                If Not IO.Directory.Exists(exportFilePath) Then
                    exportFilePath = IO.Path.GetDirectoryName(exportFilePath)
                End If
            Case Else
                If Not exportFilePath.ToLowerInvariant().EndsWith(".csv") Then
                    exportFilePath = IO.Path.ChangeExtension(exportFilePath, ".csv")
                End If
        End Select

        ' For HTML, exportFilePath is already a folder, so directoryPath is that folder's parent,
        ' and only the parent has to exist or be created.
        Dim directoryPath As String = IO.Path.GetDirectoryName(exportFilePath)

        ' GetDirectoryName returns Nothing for a root such as a bare drive or for a name with no
        ' directory part, so a plain "export.csv" is rejected here.
        If String.IsNullOrWhiteSpace(directoryPath) Then
            MessageBox.Show("Ungültiger Dateipfad für den Export.")
            Exit Sub
        End If

        ' A missing folder is created only after the user confirms. A failed creation is reported
        ' and the export stops.
        If Not IO.Directory.Exists(directoryPath) Then
            Dim answer As DialogResult = MessageBox.Show(
                "Der Zielordner für die Exportdatei existiert nicht." & vbCrLf & vbCrLf &
                "Soll er jetzt erstellt werden?",
                "Ordner erstellen?",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question)

            If answer <> DialogResult.Yes Then Exit Sub

            Try
                IO.Directory.CreateDirectory(directoryPath)
            Catch ex As Exception
                MessageBox.Show("Ordner konnte nicht erstellt werden: " & ex.Message)
                Exit Sub
            End Try
        End If

        ' The separator defaults to ";" when the combo is missing or blank. Its text is used
        ' verbatim, so a multi-character separator is also accepted.
        Dim csvSeparator As String = ";"
        If cmbCsvSeparator IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cmbCsvSeparator.Text) Then
            csvSeparator = cmbCsvSeparator.Text
        End If

        Dim useQuotes As Boolean = True
        If chkCsvQuotes IsNot Nothing Then
            useQuotes = chkCsvQuotes.Checked
        End If

        ' The header list and every row loop iterate this same field list in the same order, which
        ' keeps the header and data columns aligned.
        Dim exportFields As List(Of FieldDefinition) = GetExportFields()
        Dim exportHeaders As List(Of String) = GetRawHeaderValues(exportFields)

        Try
            If format = "excel" Then
                ' Headers go in row 1 and data starts in row 2. Every value is written as a string
                ' through Convert.ToString, so numbers and dates appear as text in the sheet.
                Using wb As New XLWorkbook()
                    Dim ws As IXLWorksheet = wb.Worksheets.Add("Export")

                    For i As Integer = 0 To exportHeaders.Count - 1
                        ws.Cell(1, i + 1).Value = exportHeaders(i)
                    Next

                    Dim rowIndex As Integer = 2

                    For Each row As DataRow In rowsToExport
                        Dim colIndex As Integer = 1

                        ' Index 1, 2 or 3 puts one system column first; any other index (0 or -1)
                        ' adds none, matching the headers from GetRawHeaderValues.
                        Select Case chkExportSysColumn.SelectedIndex
                            Case 1
                                ws.Cell(rowIndex, colIndex).Value = Convert.ToString(row("__RowId"))
                                colIndex += 1

                            Case 2
                                ws.Cell(rowIndex, colIndex).Value = Convert.ToString(row("__FileName"))
                                colIndex += 1

                            Case 3
                                ws.Cell(rowIndex, colIndex).Value = Convert.ToString(row("__FullPath"))
                                colIndex += 1
                        End Select

                        For Each fld As FieldDefinition In exportFields
                            Dim columnName As String = fld.GetEffectiveExportColumnName()
                            ' The DataRow indexer throws if the results table has no column with
                            ' this name; the general handler below then reports it as a write
                            ' error.
                            ws.Cell(rowIndex, colIndex).Value = Convert.ToString(row(columnName))
                            colIndex += 1
                        Next

                        rowIndex += 1
                    Next

                    ' Column widths are adjusted only after every cell is filled, so they reflect
                    ' the longest value.
                    ws.Columns().AdjustToContents()
                    wb.SaveAs(exportFilePath)
                End Using

            ElseIf format = "json" Then
                ExportAsJson(exportFilePath, exportFields, rowsToExport)

            ElseIf format = "xml" Then
                ExportAsXml(exportFilePath, exportFields, rowsToExport)

            ElseIf format = "html-vorlage" Then
                ' The HTML export depends on a template file stored in the settings; a missing or
                ' nonexistent path stops the export with a hint.
                Dim templatePath As String = My.Settings.HtmlTemplatePath

                If String.IsNullOrWhiteSpace(templatePath) OrElse Not IO.File.Exists(templatePath) Then
                    MessageBox.Show(
                        "Bitte zuerst eine HTML-Vorlage auswählen oder im HTML-Optionenbereich erstellen.",
                        "Keine HTML-Vorlage gewählt",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' A blank stored pattern falls back to the same default that the tooltip shows,
                ' with the {{Index}} and {{Datei}} placeholders.
                Dim fileNamePattern As String = My.Settings.HtmlFileNamePattern
                Try
                    If String.IsNullOrWhiteSpace(fileNamePattern) Then
                        fileNamePattern = "Dokument_{{Index}}_{{Datei}}.html"
                    End If
                Catch ex As Exception
                    fileNamePattern = "Dokument_{{Index}}_{{Datei}}.html"
                End Try

                Dim templateOptions As New HtmlTemplateExportOptions With {
                    .TemplatePath = templatePath,
                    .OutputPathOrFolder = exportFilePath,
                    .FileNamePattern = fileNamePattern,
                    .OpenExplorerAfterExport = My.Settings.HtmlOpenExplorerAfterExport
                }

                ' ExportRows receives the whole results table as well as the chosen rows, fields
                ' and system-column index; its result lists the files it created.
                Dim exportResult As HtmlTemplateExportResult = HtmlTemplateExporter.ExportRows(
                    resultsTable,
                    rowsToExport.Cast(Of System.Data.DataRow)(),
                    exportFields,
                    chkExportSysColumn.SelectedIndex,
                    templateOptions)

                If exportResult IsNot Nothing AndAlso exportResult.Count > 0 Then
                    ' Only the first created file is highlighted in Explorer.
                    Dim filePath As String = exportResult.CreatedFiles(0)
                    Dim fileName As String = IO.Path.GetFileName(templatePath)
                    ' The sample name replaces the placeholders with "1" and "Beispiel", so the
                    ' default pattern gives Dokument_1_Beispiel.html. A pattern without .html gets
                    ' the extension appended, but only in this message.
                    Dim dateiBeispiel As String = fileNamePattern.Replace("{{Index}}", "1").Replace("{{Datei}}", "Beispiel")
                    If Not dateiBeispiel.ToLowerInvariant().EndsWith(".html") Then
                        dateiBeispiel &= ".html"
                    End If
                    If MessageBox.Show(
                        "Export erfolgreich abgeschlossen." & vbCrLf & vbCrLf &
                        "Datensätze: " & rowsToExport.Count.ToString() & vbCrLf &
                        If(hasSelection, "Exportumfang: nur markierte Zeilen" & vbCrLf, "Exportumfang: alle Zeilen" & vbCrLf) & vbCrLf &
                        "Vorlage: " & fileName & vbCrLf &
                        "Dateiname (Muster): " & fileNamePattern & vbCrLf &
                        "Beispiel-Datei: " & dateiBeispiel & vbCrLf & vbCrLf &
                        "Im Explorer anzeigen?",
                        "Export erfolgreich",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Information,
                        MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        Process.Start("explorer.exe", "/select,""" & filePath & """")
                    End If
                Else
                    MessageBox.Show(
                        "HTML-Export wurde ausgeführt, aber es wurden keine Dateien erstellt.",
                        "HTML-Export",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation)
                End If
                ' Leaving here skips the shared success message below, because the HTML branch has
                ' shown its own.
                Exit Sub
            Else
                ' Each CSV line is built from values that each go through FormatCsvValue and are
                ' joined with the chosen separator; the header line comes first.
                Dim sb As New Text.StringBuilder()

                Dim headerFields As New List(Of String)
                For Each h As String In exportHeaders
                    headerFields.Add(FormatCsvValue(h, csvSeparator, useQuotes))
                Next
                sb.AppendLine(String.Join(csvSeparator, headerFields))

                For Each row As DataRow In rowsToExport
                    Dim fields As New List(Of String)

                    Select Case chkExportSysColumn.SelectedIndex
                        Case 1
                            fields.Add(FormatCsvValue(Convert.ToString(row("__RowId")), csvSeparator, useQuotes))
                        Case 2
                            fields.Add(FormatCsvValue(Convert.ToString(row("__FileName")), csvSeparator, useQuotes))
                        Case 3
                            fields.Add(FormatCsvValue(Convert.ToString(row("__FullPath")), csvSeparator, useQuotes))
                    End Select

                    For Each fld As FieldDefinition In exportFields
                        Dim columnName As String = fld.GetEffectiveExportColumnName()
                        fields.Add(FormatCsvValue(Convert.ToString(row(columnName)), csvSeparator, useQuotes))
                    Next

                    sb.AppendLine(String.Join(csvSeparator, fields))
                Next

                ' WriteAllText overwrites any existing file, and Encoding.UTF8 makes it write a
                ' UTF-8 byte order mark first.
                IO.File.WriteAllText(exportFilePath, sb.ToString(), System.Text.Encoding.UTF8)
            End If

            Dim savedFileName As String = IO.Path.GetFileName(exportFilePath)
            ' The type is shown as the upper-case extension without its dot, so ".xlsx" becomes
            ' "XLSX".
            Dim extension As String = IO.Path.GetExtension(exportFilePath).ToUpperInvariant().Replace(".", "")
            If MessageBox.Show(
            "Export erfolgreich abgeschlossen." & vbCrLf & vbCrLf &
            "Datei: " & savedFileName & vbCrLf &
            "Typ: " & extension & vbCrLf &
            "Datensätze: " & rowsToExport.Count.ToString() & vbCrLf &
            If(hasSelection, "Exportumfang: nur markierte Zeilen" & vbCrLf, "Exportumfang: alle Zeilen" & vbCrLf) & vbCrLf &
            "Im Explorer anzeigen?",
            "Export erfolgreich",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Information,
            MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                ' The "/select," argument opens Explorer with the file highlighted, and the quotes
                ' keep paths that contain spaces intact.
                Process.Start("explorer.exe", "/select,""" & exportFilePath & """")
            End If

        Catch ex As UnauthorizedAccessException
            ' This handler is listed before the general one so that access errors get the detailed
            ' list of causes; all other errors show only the exception message.
            MessageBox.Show("Zugriff verweigert." & vbCrLf & vbCrLf &
                          "Mögliche Ursachen:" & vbCrLf &
                          "- Datei ist geöffnet" & vbCrLf &
                          "- Keine Schreibrechte im Zielordner" & vbCrLf &
                          "- Es wurde ein Ordner statt einer Datei angegeben" & vbCrLf &
                          vbCrLf &
                          "Pfad:" & vbCrLf &
                          exportFilePath,
                          "Fehler beim Export",
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show("Fehler beim Schreiben der Datei:" & vbCrLf & vbCrLf & ex.Message,
                          "Export fehlgeschlagen",
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Error)
        End Try
    End Sub

 
    ''' <summary>
    ''' Clearing the target box makes export_data open the Save dialog every time this button is
    ''' used.
    ''' </summary>
    Private Sub btnE_chooseDirectory_andExport_Click(sender As Object, e As EventArgs) Handles btnE_chooseDirectory_andExport.Click
        txtCSV_export_Folder.Text = ""
        export_data()
    End Sub


    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        export_data()
    End Sub
    ''' <summary>
    ''' The tooltip is rebuilt on every hover, so it reflects the current format, target and
    ''' selection; any failure leaves it empty.
    ''' </summary>
    Private Sub btnExport_MouseEnter(sender As Object, e As EventArgs) Handles btnExport.MouseEnter
        Try
            ToolTip1.SetToolTip(btnExport, BuildExportTooltipText())
        Catch ex As Exception
            ToolTip1.SetToolTip(btnExport, "")
        End Try
    End Sub
    Private Function BuildExportTooltipText() As String
        Try
            Dim format As String = cmbExportFormat.Text.Trim().ToLowerInvariant()
            Dim folder As String = txtCSV_export_Folder.Text.Trim()
            ' One row is subtracted from the grid count, floored at zero, so a grid with 0 or 1
            ' rows yields no tooltip. The count shown is the grid's, not the number of rows
            ' actually exported.
            Dim rowCount As Integer = Math.Max(0, DataGridView1.RowCount - 1)
            If rowCount = 0 Then Return ""
            Dim selectionPrefix As String = ""
            If DataGridView1.SelectedRows.Count > 0 Then
                selectionPrefix = $"Markierte Zeilen: {DataGridView1.SelectedRows.Count}" & vbCrLf
            End If

            If format = "html-vorlage" Then
                Dim templateName As String = If(Not String.IsNullOrWhiteSpace(My.Settings.HtmlTemplatePath),
                                        IO.Path.GetFileName(My.Settings.HtmlTemplatePath),
                                        "keine Vorlage gewählt")
                Dim filePattern As String = If(String.IsNullOrWhiteSpace(My.Settings.HtmlFileNamePattern),
                                        "Dokument_{{Index}}_{{Datei}}.html",
                                        My.Settings.HtmlFileNamePattern)
                Return selectionPrefix &
               $"HTML-Export ({rowCount} Datensätze)" & vbCrLf &
               $"Zielordner: {folder}" & vbCrLf &
               $"Vorlage: {templateName}" & vbCrLf &
               $"Dateiname-Muster: {filePattern}"
            ElseIf format = "excel" OrElse format = "json" OrElse format = "xml" OrElse format = "csv" Then
                Return selectionPrefix & $"Export ({rowCount} Datensätze)" & vbCrLf &
                   $"Format: {cmbExportFormat.Text}" & vbCrLf &
                   $"Zieldatei: {folder}"
            End If

            Return selectionPrefix & $"Export ({rowCount} Datensätze)" & vbCrLf &
               $"Format: {cmbExportFormat.Text}" & vbCrLf &
               $"Ziel: {folder}"
        Catch
            Return ""
        End Try
    End Function


   

    ''' <summary>
    ''' Always quotes and doubles inner quotes, so a"b becomes "a""b"; Nothing becomes "".
    ''' </summary>
    Private Function Csv(value As String) As String
        If value Is Nothing Then value = ""
        value = value.Replace("""", """""")
        Return $"""{value}"""
    End Function

    ''' <summary>
    ''' With quoting, inner quotes are doubled and line breaks and separators stay inside the
    ''' quotes, with no trimming. Without quoting, CR, LF and the separator turn into spaces and the
    ''' value is trimmed. With ";" as separator, "a;b" plus a trailing line break gives "a b".
    ''' </summary>
    Private Function FormatCsvValue(value As String, separator As String, useQuotes As Boolean) As String
        If value Is Nothing Then value = ""

        If useQuotes Then
            value = value.Replace("""", """""")
            Return $"""{value}"""
        Else
            value = value.Replace(vbCr, " ").Replace(vbLf, " ")
            value = value.Replace(separator, " ")
            Return value.Trim()
        End If
    End Function

    ''' <summary>
    ''' Each field is cloned and normalized before filtering. Only enabled fields marked for table
    ''' export whose role is "data", in any letter case, are kept, in GetOrderedFields order.
    ''' </summary>
    Private Function GetExportFields() As List(Of FieldDefinition)
        Return GetOrderedFields().
        Select(Function(f) NormalizeField(f.Clone())).
        Where(Function(f) f.IsEnabled AndAlso f.ExportToTable AndAlso
                          String.Equals(f.FieldRole, "data", StringComparison.OrdinalIgnoreCase)).
        ToList()
    End Function

    ''' <summary>
    ''' These names match the dictionary keys in BuildExportRowDictionary, so the CSV and Excel
    ''' headers equal the JSON keys.
    ''' </summary>
    Private Function GetRawHeaderValues(exportFields As List(Of FieldDefinition)) As List(Of String)
        Dim result As New List(Of String)

        Select Case chkExportSysColumn.SelectedIndex
            Case 1
                result.Add("ID")
            Case 2
                result.Add("Datei")
            Case 3
                result.Add("Dateipfad")
        End Select

        For Each fld As FieldDefinition In exportFields
            result.Add(fld.GetEffectiveExportColumnName())
        Next

        Return result
    End Function

    ''' <summary>
    ''' Keys are the system column name followed by each field's effective column name. A field
    ''' named like the system column, or two fields with the same name, overwrite the earlier entry,
    ''' so such a row has fewer entries than the CSV has columns.
    ''' </summary>
    Private Function BuildExportRowDictionary(row As DataRow, exportFields As List(Of FieldDefinition)) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)

        Select Case chkExportSysColumn.SelectedIndex
            Case 1
                dict("ID") = Convert.ToString(row("__RowId"))
            Case 2
                dict("Datei") = Convert.ToString(row("__FileName"))
            Case 3
                dict("Dateipfad") = Convert.ToString(row("__FullPath"))
        End Select

        For Each fld As FieldDefinition In exportFields
            Dim columnName As String = fld.GetEffectiveExportColumnName()
            dict(columnName) = Convert.ToString(row(columnName))
        Next

        Return dict
    End Function

    Private Sub ExportAsJson(exportFilePath As String,
                         exportFields As List(Of FieldDefinition),
                         rowsToExport As IEnumerable(Of DataRow))
        Dim exportList As New List(Of Dictionary(Of String, String))

        For Each row As DataRow In rowsToExport
            exportList.Add(BuildExportRowDictionary(row, exportFields))
        Next

        Dim jsonOptions As New JsonSerializerOptions With {
        .WriteIndented = True,
        .Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping
    }

        Dim jsonText As String = JsonSerializer.Serialize(exportList, jsonOptions)
        IO.File.WriteAllText(exportFilePath, jsonText, System.Text.Encoding.UTF8)
    End Sub

    Private Sub ExportAsXml(exportFilePath As String,
                        exportFields As List(Of FieldDefinition),
                        rowsToExport As IEnumerable(Of DataRow))
        ' The XML has an Export root with one Datensatz element per row and one child element per
        ' dictionary entry; a Nothing value becomes an empty element.
        Dim rootElement As New XElement("Export")

        For Each row As DataRow In rowsToExport
            Dim rowElement As New XElement("Datensatz")
            Dim rowDict As Dictionary(Of String, String) = BuildExportRowDictionary(row, exportFields)

            For Each kvp As KeyValuePair(Of String, String) In rowDict
                ' Two keys that sanitize to the same name produce sibling elements with the same
                ' name, and both are kept.
                Dim xmlName As String = MakeValidXmlElementName(kvp.Key)
                rowElement.Add(New XElement(xmlName, If(kvp.Value, "")))
            Next

            rootElement.Add(rowElement)
        Next

        Dim xml As New XDocument(
        New XDeclaration("1.0", "utf-8", "yes"),
        rootElement
    )

        xml.Save(exportFilePath)
    End Sub


    ''' <summary>
    ''' Trace for "2. Wert": the space becomes "_" giving "2._Wert", the dot gives "2__Wert", and
    ''' the leading digit adds the prefix, giving "Feld_2__Wert". "Preis (EUR)" becomes "Preis_EUR".
    ''' </summary>
    Private Function MakeValidXmlElementName(input As String) As String
        If String.IsNullOrWhiteSpace(input) Then Return "Feld"

        Dim result As String = input.Trim()

        result = result.Replace(" ", "_")
        result = result.Replace("/", "_")
        result = result.Replace("\", "_")
        result = result.Replace("-", "_")
        result = result.Replace(".", "_")
        result = result.Replace(":", "_")
        result = result.Replace(";", "_")
        result = result.Replace(",", "_")
        result = result.Replace("(", "")
        result = result.Replace(")", "")
        result = result.Replace("[", "")
        result = result.Replace("]", "")

        ' Only ASCII letters, digits, underscore, the German umlauts and ß survive; other letters
        ' such as é are dropped, and input left empty becomes "Feld".
        result = Regex.Replace(result, "[^A-Za-z0-9_ÄÖÜäöüß]", "")

        If Regex.IsMatch(result, "^\d") Then
            result = "Feld_" & result
        End If

        If String.IsNullOrWhiteSpace(result) Then Return "Feld"

        Return result
    End Function
    ''' <summary>
    ''' Clears everything from Panel1 and sets a new fill-docked, wrapping, scrollable
    ''' FlowLayoutPanel as previewFlow, which becomes the only child of Panel1.
    ''' </summary>
    Private Sub InitializeDynamicPreviewArea()

        Panel1.Controls.Clear()
        Panel1.AutoScroll = True

        previewFlow = New FlowLayoutPanel()
        previewFlow.Dock = DockStyle.Fill
        previewFlow.WrapContents = True
        previewFlow.AutoScroll = True
        previewFlow.Padding = New Padding(4)

        Panel1.Controls.Add(previewFlow)

    End Sub
    Private Sub InitializeExtraControls()

    End Sub
    ''' <summary>
    ''' Assigns fixed German help texts to the editor, folder-browse and explorer buttons and to the
    ''' folder info label.
    ''' </summary>
    Private Sub BuildRuntimeEditorControls()
        ToolTip1.SetToolTip(btnRectEditor,
        "Öffnet den Bereichs-Editor für die OCR-Erkennung." & vbCrLf & vbCrLf &
        "Es wird die aktuell ausgewählte Datei (PNG/PDF) geladen – alternativ die erste gefundene Datei im Quellordner." & vbCrLf & vbCrLf &
        "Im Editor können Sie die Erkennungsbereiche (Felder) visuell festlegen, anpassen und verwalten.")
        ToolTip1.SetToolTip(btnOpenFolderInExplorer, "Öffnet das aktuell eingetragene Quellverzeichnis im Windows-Explorer.")
        ToolTip1.SetToolTip(btnBrowseFolder, "Wählt ein Quellverzeichnis mit PDF-, JPG- oder PNG-Dateien aus.")
        ToolTip1.SetToolTip(lblFolderInfo, "Zeigt an, ob der Ordner verfügbar ist und wie viele unterstützte Dateien enthalten sind.")
    End Sub
End Class
