Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports System.Text.Json
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports ClosedXML.Excel
Imports PdfiumViewer
Imports Tesseract

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private resultsTable As DataTable = Nothing
    Private fieldDefinitions As New List(Of FieldDefinition)()
    Private ReadOnly profilesFolder As String = Path.Combine(Application.StartupPath, "Profiles")
    Private currentProfileName As String = "profil1"
    Private currentReferenceAnchor As ReferenceAnchorDefinition = Nothing
    Private isApplyingProfileSettings As Boolean = False
    Private previewFlow As FlowLayoutPanel = Nothing
    Private previewBoxes As New Dictionary(Of String, PictureBox)
    Private scanCts As CancellationTokenSource = Nothing
    Private isScanRunning As Boolean = False
    Private customFormats As New Dictionary(Of String, CustomFormatDefinition)
    Private lookupCsvCache As New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))) _
    (StringComparer.OrdinalIgnoreCase)
    Private processingStopwatch As Stopwatch = Nothing
    Private totalProcessedRecords As Integer = 0
    Private currentLogFilePath As String = ""
    Private logWriter As StreamWriter = Nothing
    Private currentTempResultFilePath As String = ""
    Private lastLoadedTempResultLineCount As Integer = 0
    Private tempResultRefreshTimer As Windows.Forms.Timer = Nothing
    Private isRefreshingTempGrid As Boolean = False
    Private isLoadingProfileUi As Boolean = False

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SplitContainer1_recognized_items_Preview As SplitContainer
    Friend WithEvents OnlineHilfeErsteSchritteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents chkIncludeSubfolders As CheckBox
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents chkSmartOcrRetry As CheckBox
    Friend WithEvents tabLog As TabPage
    Friend WithEvents txtLog As TextBox
    Friend WithEvents ContextMenuStrip_txtLog As ContextMenuStrip
    Friend WithEvents VollständigeLogDateiInNotepadÖffnenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogDateiZurücksetzenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogOrdnerÖffnenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Panel_export_html_options As Panel
    Friend WithEvents Label12 As Label
    Friend WithEvents btnEditHtmlTemplate As Button
    Friend WithEvents btnChooseHtmlTemplate As Button
    Friend WithEvents lblHtmlTemplatePath As Label

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Turns a folder into a path relative to the scan root for display. For example, root
    ''' "C:\Scan\" and folder "C:\Scan\A\B" give "A\B". The root itself, or a blank argument, gives
    ''' "". A folder outside the root, or any path error, returns the folder unchanged as passed in.
    ''' </summary>
    Private Function GetRelativeFolderDisplay(rootFolder As String, currentFolder As String) As String
        Try
            If String.IsNullOrWhiteSpace(rootFolder) OrElse String.IsNullOrWhiteSpace(currentFolder) Then
                Return ""
            End If

            ' Trailing separators are trimmed so that "C:\Scan\" and "C:\Scan" compare as equal
            ' and the substring below starts at the separator.
            Dim rootFull As String = Path.GetFullPath(rootFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            Dim currentFull As String = Path.GetFullPath(currentFolder)

            If String.Equals(rootFull, currentFull, StringComparison.OrdinalIgnoreCase) Then
                Return ""
            End If

            If currentFull.StartsWith(rootFull, StringComparison.OrdinalIgnoreCase) Then
                ' Substring leaves the leading separator in place, so it is stripped here to give
                ' "A\B" rather than "\A\B".
                Return currentFull.Substring(rootFull.Length).TrimStart(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            End If

            Return currentFolder
        Catch
            Return currentFolder
        End Try
    End Function
    ''' <summary>
    ''' Builds one item per file, and every PDF is preset to page 1. Non-PDF files get PageCount 1,
    ''' a null SelectedPageIndex and empty page texts.
    ''' </summary>
    Private Function BuildInitialProcessingItems(files As List(Of String), rootFolder As String) As List(Of ProcessingItem)
        Dim result As New List(Of ProcessingItem)()
        If files Is Nothing Then Return result

        For Each filePath In files
            ' The extension test ignores case, so ".PDF" also counts as a PDF.
            Dim isPdf As Boolean = String.Equals(Path.GetExtension(filePath), ".pdf", StringComparison.OrdinalIgnoreCase)
            Dim pageCount As Integer = If(isPdf, GetPdfPageCountSafe(filePath), 1)

            result.Add(New ProcessingItem With {
                .FilePath = filePath,
                .FileName = Path.GetFileName(filePath),
                .RelativeFolder = GetRelativeFolderDisplay(rootFolder, Path.GetDirectoryName(filePath)),
                .LastWriteTime = File.GetLastWriteTime(filePath),
                .IsPdf = isPdf,
                .PageCount = Math.Max(1, pageCount),
                .SelectedPageIndex = If(isPdf, CType(0, Integer?), Nothing),
                .SelectedPageLabel = If(isPdf, "Seite 1", ""),
                .PageSelectionText = If(isPdf, "1", "")
            })
        Next

        Return result
    End Function
    ' Prueft, ob es mindestens ein PDF gibt, bei dem ein Popup sinnvoll ist.
    ' Nur in diesem Fall wird der Benutzer gefragt.
    Private Function NeedsPdfPageSelection(items As List(Of ProcessingItem)) As Boolean
        If items Is Nothing OrElse items.Count = 0 Then
            Return False
        End If

        ' Single-page PDFs and non-PDF files never trigger the page selection prompt.
        Return items.Any(Function(x) x.IsPdf AndAlso x.PageCount > 1)
    End Function
    ' Standardverhalten:
    ' jede PDF-Datei wird nur mit Seite 1 in die Verarbeitung uebernommen.
    Private Function ExpandProcessingItemsDefault(items As List(Of ProcessingItem)) As List(Of ProcessingItem)
        Dim result As New List(Of ProcessingItem)()
        If items Is Nothing Then Return result

        For Each item In items
            If Not item.IsPdf Then
                result.Add(item)
            Else
                result.Add(New ProcessingItem With {
                    .FilePath = item.FilePath,
                    .FileName = item.FileName,
                    .RelativeFolder = item.RelativeFolder,
                    .LastWriteTime = item.LastWriteTime,
                    .IsPdf = True,
                    .PageCount = item.PageCount,
                    .SelectedPageIndex = 0,
                    .SelectedPageLabel = "Seite 1",
                    .PageSelectionText = "1"
                })
            End If
        Next

        Return result
    End Function
    ' Interpretiert die Bereichsangabe pro PDF.
    ' Unterstuetzt:
    ' - leer oder 1 = Seite 1
    ' - alle      = alle Seiten
    ' - 2         = nur Seite 2
    ' Ungueltige Eingabe faellt auf Seite 1 zurueck.
    Private Function ParsePageSelectionText(selectionText As String, pageCount As Integer) As List(Of Integer)
        Dim result As New List(Of Integer)()
        ' A non-positive page count yields an empty list, so the caller adds no item at all for
        ' that PDF.
        If pageCount <= 0 Then Return result

        ' Trimming and lowercasing let " ALLE " or "All" match the keywords below.
        Dim normalized As String = If(selectionText, "").Trim().ToLowerInvariant()

        If String.IsNullOrWhiteSpace(normalized) Then
            result.Add(0)
            Return result
        End If

        ' For example, pageCount 3 with "alle" gives indexes [0, 1, 2].
        If normalized = "alle" OrElse normalized = "all" Then
            For i As Integer = 0 To pageCount - 1
                result.Add(i)
            Next
            Return result
        End If

        Dim singlePage As Integer
        ' The user enters 1-based pages and the result is 0-based. With pageCount 3, "2" gives
        ' [1]. "5" is out of range and "1-3" does not parse, so both fall through to [0].
        If Integer.TryParse(normalized, singlePage) Then
            If singlePage >= 1 AndAlso singlePage <= pageCount Then
                result.Add(singlePage - 1)
                Return result
            End If
        End If

        result.Add(0)
        Return result
    End Function
    ' Beim Start der Verarbeitung wird jede PDF in ausgewaehlte Einzelseiten aufgeloest.
    ' Nicht ausgewaehlte PDF-Seiten werden dabei nicht mehr an die OCR uebergeben.
    Private Function ExpandProcessingItemsBySelection(items As List(Of ProcessingItem)) As List(Of ProcessingItem)
        Dim result As New List(Of ProcessingItem)()
        If items Is Nothing Then Return result

        For Each item In items
            If Not item.IsPdf Then
                result.Add(item)
                Continue For
            End If

            Dim selectedPages As List(Of Integer) = ParsePageSelectionText(item.PageSelectionText, item.PageCount)

            ' If the parser returns no pages, this PDF contributes no items.
            For Each pageIndex In selectedPages
                result.Add(New ProcessingItem With {
                    .FilePath = item.FilePath,
                    .FileName = item.FileName,
                    .RelativeFolder = item.RelativeFolder,
                    .LastWriteTime = item.LastWriteTime,
                    .IsPdf = True,
                    .PageCount = item.PageCount,
                    .SelectedPageIndex = pageIndex,
                    .SelectedPageLabel = $"Seite {pageIndex + 1}",
                    .PageSelectionText = item.PageSelectionText
                })
            Next
        Next

        Return result
    End Function

    Private Sub AppendLog(message As String)
        ' When called from a worker thread, the marshalled call below rebuilds this line on the UI
        ' thread. The timestamp that is written therefore reflects the UI-thread time.
        Dim line As String = $"[{DateTime.Now:HH:mm:ss.fff}] {message}"

        ' File write errors are swallowed so that logging to the text box still happens.
        Try
            ' A call from another thread is written once, by the marshalled call below.
            If logWriter IsNot Nothing AndAlso (txtLog Is Nothing OrElse Not txtLog.InvokeRequired) Then
                logWriter.WriteLine(line)
            End If
        Catch
        End Try

        ' WICHTIG: txtLog nicht ersetzen, sondern anhaengen
        If txtLog IsNot Nothing Then
            If txtLog.InvokeRequired Then
                ' Invoke blocks the calling thread until the UI thread has appended the line. If
                ' txtLog is Nothing, only the file gets the line.
                txtLog.Invoke(New Action(Of String)(AddressOf AppendLog), message)
            Else
                txtLog.AppendText(line & Environment.NewLine)

                ' RAM-Schutz: alte Log-Zeilen abschneiden
                Dim maxChars As Integer = 120000
                Dim keepChars As Integer = 80000

                ' Once the text exceeds 120000 characters, only the last 80000 are kept. For
                ' example, length 120050 keeps the text from position 40050 onward.
                If txtLog.TextLength > maxChars Then
                    txtLog.Text = txtLog.Text.Substring(Math.Max(0, txtLog.TextLength - keepChars))
                    txtLog.SelectionStart = txtLog.TextLength
                End If

                ' Moving the caret to the end and scrolling keeps the newest line visible after
                ' both appending and trimming.
                txtLog.SelectionStart = txtLog.TextLength
                txtLog.ScrollToCaret()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears only the text box; the log file written through logWriter is not touched.
    ''' </summary>
    Private Sub ClearLog()
        If txtLog IsNot Nothing Then
            If txtLog.InvokeRequired Then
                txtLog.Invoke(New Action(AddressOf ClearLog))
            Else
                txtLog.Clear()
            End If
        End If
    End Sub
    ''' <summary>
    ''' CR and LF become spaces so the text fits on one log line. The result can be up to maxLen + 3
    ''' characters long, for example "abcdefg" with maxLen 5 gives "abcde...".
    ''' </summary>
    Private Function TruncateForLog(text As String, maxLen As Integer) As String
        If String.IsNullOrWhiteSpace(text) Then Return ""

        Dim cleaned As String = text.Replace(vbCr, " ").Replace(vbLf, " ").Trim()
        If cleaned.Length <= maxLen Then Return cleaned
        Return cleaned.Substring(0, maxLen) & "..."
    End Function

    ''' <summary>
    ''' The folder sits under the startup path and is created on demand on any call where it is
    ''' missing.
    ''' </summary>
    Private Function GetRuntimeDataFolder() As String
        Dim folder As String = Path.Combine(Application.StartupPath, "runtime_data")
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If
        Return folder
    End Function
    ''' <summary>
    ''' The previous writer is closed first so the file is released before it is reopened. Append is
    ''' False, so each run truncates the last log, and AutoFlush pushes every line to disk at once.
    ''' </summary>
    Private Sub InitializeRunLog()
        CloseRunLog()

        currentLogFilePath = Path.Combine(GetRuntimeDataFolder(), "last_run_log.txt")
        logWriter = New StreamWriter(currentLogFilePath, False, Encoding.UTF8)
        logWriter.AutoFlush = True
    End Sub
    Private Sub CloseRunLog()
        Try
            If logWriter IsNot Nothing Then
                ' Flushing before disposing makes sure buffered lines reach the file. Any error
                ' here is swallowed.
                logWriter.Flush()
                logWriter.Dispose()
                ' Resetting to Nothing makes AppendLog stop writing to the file.
                logWriter = Nothing
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only resets the path and the loaded-line counter and removes the old file.
    ''' WriteTempResultHeader must run afterwards, once resultsTable has its columns, to create the
    ''' file again.
    ''' </summary>
    Private Sub InitializeTempResultFile()
        currentTempResultFilePath = Path.Combine(GetRuntimeDataFolder(), "last_run_results.csv")
        ' Resetting the counter to 0 makes a later reload treat the file as new and read it from
        ' its first line.
        lastLoadedTempResultLineCount = 0

        Try
            ' The old file is removed. Delete errors are swallowed, since the header write that
            ' follows starts the file anew.
            If File.Exists(currentTempResultFilePath) Then
                File.Delete(currentTempResultFilePath)
            End If
        Catch
        End Try
    End Sub

    Private Sub WriteTempResultHeader()
        Try
            ' Without a results table no file is created, so the temp file may not exist after
            ' InitializeTempResultFile.
            If resultsTable Is Nothing Then Return

            Dim headerParts As New List(Of String)
            For Each col As DataColumn In resultsTable.Columns
                ' Each column name is passed through Csv before the names are joined into the
                ' header line.
                headerParts.Add(Csv(col.ColumnName))
            Next

            ' The header is always joined with ";", regardless of the separator chosen for export.
            ' It overwrites the file, so no rows of an earlier run that could not be deleted remain.
            File.WriteAllText(
            currentTempResultFilePath,
            String.Join(";", headerParts) & Environment.NewLine,
            Encoding.UTF8
        )
        Catch ex As Exception
            ' Failures are only logged and not rethrown, so processing continues without a header
            ' file.
            AppendLog("Temp-Ergebnisdatei Header konnte nicht geschrieben werden: " & ex.Message)
        End Try
    End Sub
End Class
