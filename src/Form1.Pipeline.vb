' Runs one batch OCR pass from the UI thread. It resets the grid and the run log, caps the item
' list at the license row limit, and runs ProcessItemsInBackground on a thread-pool task. A
' Progress callback updates the bar and label while that task runs. Afterwards the results are
' loaded into the bound table, internal columns are shown or hidden per menu setting, and the
' table is trimmed again to the row limit. The Finally block always restores the controls,
' disposes the cancellation source, and writes timing totals before closing the run log.
Imports System.IO
Imports System.Threading
Imports Tesseract
Imports System.Drawing.Imaging
Imports System.Diagnostics

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "CLASS & STRUCT"

    ''' <summary>
    ''' Holds one OCR attempt. Score defaults to Integer.MinValue, the lowest Integer, so an attempt
    ''' whose score was never set ranks below any scored attempt when compared by Score.
    ''' </summary>
    Private Class SmartOcrAttemptResult
        Public Property AttemptName As String = ""
        Public Property RawText As String = ""
        Public Property ProcessedText As String = ""
        Public Property Confidence As Single = 0.0F
        Public Property Score As Integer = Integer.MinValue
        Public Property IsGoodEnough As Boolean = False
        Public Property PageSegMode As PageSegMode = PageSegMode.SingleBlock
        Public Property DurationMs As Long
    End Class

    ''' <summary>
    ''' Plain settable rectangle values, with no check against negative width or height.
    ''' </summary>
    Private Class LegacyRectData
        Public Property X As Integer
        Public Property Y As Integer
        Public Property Width As Integer
        Public Property Height As Integer
    End Class

#End Region

    Private Async Function RunOcrPipelineAsync(items As List(Of ProcessingItem), sourceDescription As String) As Task
        ' A null or empty list returns here, before the log, the buttons or isScanRunning are
        ' touched.
        If items Is Nothing OrElse items.Count = 0 Then
            MessageBox.Show("Keine Dateien zur Verarbeitung übergeben.")
            Exit Function
        End If

        ' Paired with CloseRunLog, the last step of the Finally block.
        Call InitializeRunLog()

        ' DataSource must be cleared first, because a bound DataGridView throws
        ' InvalidOperationException when its rows are cleared directly.
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        resultsTable = Nothing

        ' Read once on the UI thread and captured by the background lambda, so a settings change
        ' during the run has no effect on it.
        Dim tessDataFolder = My.Settings.TesseractPath.Trim()

        ' A new source is created for each run. Its token goes to the background work, and the
        ' Finally block disposes it.
        scanCts = New CancellationTokenSource()
        isScanRunning = True

        btnStart.Enabled = False
        btnScan.Enabled = False
        btnCancelScan.Visible = True
        Panel_process_info.Visible = True
        Cursor = Cursors.WaitCursor
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = items.Count
        ProgressBar1.Value = 0
        lblProgressInfo.Text = $"Verarbeitung startet ({sourceDescription})..."
        ClearLog()
        ' Started before the Try so the Finally block can always stop it and log the total
        ' duration.
        processingStopwatch = Stopwatch.StartNew()
        totalProcessedRecords = 0
        AppendLog("Verarbeitung gestartet")
        AppendLog("Startzeit: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        AppendLog("Einheiten gesamt: " & items.Count.ToString())

        ' Units beyond the limit are dropped in list order. For example, 250 items with a limit of
        ' 100 keep the first 100.
        Dim maxRowsAllowed As Integer = LicenseManager.GetMaxRows()
        Dim originalUnitCount As Integer = items.Count

        If items.Count > maxRowsAllowed Then
            items = items.Take(maxRowsAllowed).ToList()

            AppendLog("Lizenzbegrenzung aktiv: Verarbeitungseinheiten wurden von " &
              originalUnitCount.ToString() & " auf " &
              maxRowsAllowed.ToString() & " begrenzt.")

            MessageBox.Show(
        "In Ihrer aktuellen Lizenz werden maximal " & maxRowsAllowed.ToString() & " Datensätze verarbeitet." & vbCrLf & vbCrLf &
        "Die Anzahl der zu verarbeitenden Einheiten wurde entsprechend begrenzt.",
        "Lizenzlimit", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Dim pdfItems = items.Where(Function(i) i.IsPdf).ToList()
        ' SelectedPageIndex is zero-based, so 0 is the first page. A negative index is counted in
        ' neither figure, and these counts are only logged.
        Dim pagesPage1 = pdfItems.Where(Function(i) i.SelectedPageIndex = 0).Count()
        Dim pagesOthers = pdfItems.Where(Function(i) i.SelectedPageIndex > 0).Count()
        AppendLog("Einheiten gesamt nach Lizenzprüfung: " & items.Count.ToString())
        AppendLog("PDF-Einheiten gesamt: " & pdfItems.Count.ToString())
        AppendLog("PDF-Einheiten Seite 1: " & pagesPage1.ToString())
        AppendLog("PDF-Einheiten weitere Seiten: " & pagesOthers.ToString())
        AppendLog("Automatische OCR-Nachbesserung: " & If(My.Settings.EnableSmartOcrRetry, "aktiv", "inaktiv"))

        ' Split tries vbCrLf before vbLf at each position, so CRLF line ends leave no stray
        ' carriage returns. Empty lines are dropped.
        Dim genderStatusLines = genderdetection.GetFirstNameGenderMapStatusText() _
    .Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each geschlechterTag In genderStatusLines
            AppendLog(geschlechterTag)
        Next

        AppendLog("----------------------------------------")
        AppendLog("----------------------------------------")

        Try
            ' Results-Tabelle einmalig anlegen und Grid sofort binden
            resultsTable = CreateResultsTable()
            DataGridView1.DataSource = Nothing
            DataGridView1.AutoGenerateColumns = True
            DataGridView1.DataSource = resultsTable

            InitializeTempResultFile()
            Call WriteTempResultHeader()

            ' Progress is created on the UI thread, so this callback runs there even though it is
            ' reported from the background task. Math.Min keeps Value within Maximum, because a
            ' larger value would throw ArgumentOutOfRangeException.
            Dim progress = New Progress(Of ScanProgressInfo)(
            Sub(info)
                ProgressBar1.Value = Math.Min(info.CurrentIndex, ProgressBar1.Maximum)
                lblProgressInfo.Text = $"Datei {info.CurrentIndex} von {info.TotalCount}: {info.CurrentFile}"
            End Sub)

            ' Await resumes on the UI thread. Cancellation through the token surfaces as
            ' OperationCanceledException and lands in the first Catch.
            Await Task.Run(Function() ProcessItemsInBackground(items, tessDataFolder, progress, scanCts.Token))

            LoadTempResultsIntoGrid()

            ' Interne Spalten in der Vorschau-Tabelle:
            '  __FullPath immer ausblenden
            '  __FileName vom Menüpunkt "Dateiname anzeigen" abhängig machen
            If DataGridView1.Columns.Contains("__FullPath") Then
                DataGridView1.Columns("__FullPath").Visible = False
            End If
            If DataGridView1.Columns.Contains("__FileName") Then
                DataGridView1.Columns("__FileName").Visible = DateinameAlsSpalteAnzeigenToolStripMenuItem.Checked
                DataGridView1.Columns("__FileName").HeaderText = "Datei"
            End If
            If DataGridView1.Columns.Contains("__RowId") Then
                DataGridView1.Columns("__RowId").Visible = ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Checked
                DataGridView1.Columns("__RowId").HeaderText = "ID"
            End If

            If resultsTable.Rows.Count > 0 Then
                ' Convert.ToString turns a DBNull cell into an empty string, so the whitespace
                ' check also skips a missing path.
                Dim firstPath As String = Convert.ToString(resultsTable.Rows(0)("__FullPath"))
                If Not String.IsNullOrWhiteSpace(firstPath) AndAlso IO.File.Exists(firstPath) Then
                    ShowFieldPreviews(firstPath)
                End If
            End If

            Dim originalRowCount As Integer = If(resultsTable IsNot Nothing, resultsTable.Rows.Count, 0)

            ' A second trim is needed because the table holds records, not units. For example, 100
            ' units yielding 130 rows against a limit of 100 lose their last 30 rows.
            If resultsTable IsNot Nothing AndAlso resultsTable.Rows.Count > maxRowsAllowed Then
                While resultsTable.Rows.Count > maxRowsAllowed
                    ' Rows are removed from the end, so the kept rows stay in their original
                    ' order.
                    resultsTable.Rows.RemoveAt(resultsTable.Rows.Count - 1)
                End While

                AppendLog("Lizenzbegrenzung aktiv: Vorschautabelle wurde von " &
          originalRowCount.ToString() & " auf " &
          maxRowsAllowed.ToString() & " Datensätze gekürzt.")

                MessageBox.Show(
            "In Ihrer aktuellen Lizenz werden maximal " & maxRowsAllowed.ToString() & " Datensätze verarbeitet bzw. angezeigt." & vbCrLf & vbCrLf &
            "Die Vorschautabelle wurde entsprechend gekürzt.",
            "Lizenzlimit", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            lblProgressInfo.Text = String.Format("Erkennung abgeschlossen: {0} Einträge", resultsTable.Rows.Count)
            MessageBox.Show("Erkennung abgeschlossen: " & resultsTable.Rows.Count & " Einträge")

        Catch ex As OperationCanceledException
            lblProgressInfo.Text = "Verarbeitung abgebrochen."
            MessageBox.Show("Die Verarbeitung wurde abgebrochen.")
        Catch ex As Exception
            lblProgressInfo.Text = "Fehler bei der Verarbeitung."
            MessageBox.Show("Fehler: " & ex.Message)
        Finally
            ' This block runs after success, cancellation or error, so the controls are always
            ' re-enabled.
            isScanRunning = False
            btnStart.Enabled = True
            btnScan.Enabled = True
            btnCancelScan.Visible = False
            Panel_process_info.Visible = False
            ' The wait cursor is reset on the form, on the form's Cursor and on the application,
            ' so no wait state remains.
            UseWaitCursor = False
            Cursor = Cursors.Default
            Application.UseWaitCursor = False
            ' Setting scanCts to Nothing after Dispose leaves no disposed source behind for later
            ' code. Both statements after the colon belong to the single-line If.
            If scanCts IsNot Nothing Then scanCts.Dispose() : scanCts = Nothing

            processingStopwatch.Stop()
            Dim totalDuration = processingStopwatch.Elapsed
            ' The zero guard matters because 0 records would give an infinite millisecond value,
            ' and TimeSpan.FromMilliseconds throws on that. For example, 90 s over 45 records
            ' gives 2 s per record.
            Dim perRecord As TimeSpan = If(totalProcessedRecords > 0,
        TimeSpan.FromMilliseconds(totalDuration.TotalMilliseconds / totalProcessedRecords),
        TimeSpan.Zero)
            AppendLog("----------------------------------------")
            AppendLog("Verarbeitung abgeschlossen")
            AppendLog("Endzeit: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            AppendLog("Gesamtdauer: " & time_helper.FormatDuration(totalDuration))
            AppendLog("Verarbeitete Datensätze gesamt: " & totalProcessedRecords.ToString())
            AppendLog("Datensätze in Vorschautabelle: " & resultsTable.Rows.Count.ToString())
            AppendLog("Durchschnitt pro Datensatz: " & time_helper.FormatDuration(perRecord))

            AppendLog("Gesamt in Sekunden: " & totalDuration.TotalSeconds.ToString("F2") & " s")
            ' Closed last so that all the totals above are written before the log ends.
            Call CloseRunLog()
        End Try
    End Function

End Class
