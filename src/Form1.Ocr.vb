' Runs OCR over a batch of files or processing items on a background thread and builds one result
' row per input. Both batch loops take a single snapshot of the enabled field definitions, the
' reference anchor and the smart-retry setting, then check for cancellation, report progress and
' hand each input to ProcessFile or ProcessItem. Field text is read through OcrFieldRawDetailed,
' which crops the source bitmap, prepares it with PrepareBitmapForOcr and runs a new Tesseract
' engine with German language data. OcrFieldRawSmart runs two or three of these attempts with
' different settings, scores each one and returns the raw text of the best. The field's format
' name selects the page segmentation mode and the character whitelist.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ClosedXML.Excel
Imports PdfiumViewer
Imports Tesseract

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' =================================================================================
    '  BACKGROUND OCR & SMART RETRY LOGIC
    ' =================================================================================

    ' =========================
    ' Kontext des momentan laufenden Großlaufs
    ' =========================

    Private Function ProcessFilesInBackground(files As List(Of String),
                                          tessPath As String,
                                          progress As IProgress(Of ScanProgressInfo),
                                          token As CancellationToken) As List(Of Object())

        ' Rows are added in input order, one per file, and the 1-based loop position is passed on
        ' as the record number.
        Dim imported As New List(Of Object())

        ' Every file in the run uses this one list: clones of the ordered fields, normalized and
        ' then filtered to the enabled ones.
        Dim normalizedFields = GetOrderedFields().Select(Function(f) NormalizeField(f.Clone())).Where(Function(f) f.IsEnabled).ToList()
        ' Stays False when the save-field-images checkbox does not exist; otherwise its state is
        ' read once for the whole batch.
        Dim useBw = False
        Dim referenceAnchor As ReferenceAnchorDefinition = If(currentReferenceAnchor Is Nothing, Nothing, currentReferenceAnchor.Clone())
        ' Read once, so every file in the run follows the same retry choice even if the setting
        ' changes during the batch.
        Dim enableSmartOcrRetry = My.Settings.EnableSmartOcrRetry

        If chkSaveFieldImages IsNot Nothing Then useBw = chkSaveFieldImages.Checked

        For i As Integer = 0 To files.Count - 1
            ' Cancellation is only checked before each file starts, so a file already inside
            ' ProcessFile runs to the end.
            token.ThrowIfCancellationRequested()
            Dim currentFile = files(i)

            Dim sw As Stopwatch = Stopwatch.StartNew()

            AppendLog($"Datei {i + 1}/{files.Count} gestartet: {Path.GetFileName(currentFile)}")

            ' Progress is reported before the work starts, so CurrentIndex names the file in
            ' progress: with 3 files, the second one reports 2 of 3.
            progress.Report(New ScanProgressInfo() With {
                .CurrentIndex = i + 1,
                .TotalCount = files.Count,
                .CurrentFile = Path.GetFileName(currentFile)
            })

            ' An exception from ProcessFile is not caught here, so it ends the loop and leaves
            ' this method.
            Dim resultRow() As Object = ProcessFile(currentFile, tessPath, i + 1, normalizedFields, useBw, referenceAnchor, enableSmartOcrRetry)
            imported.Add(resultRow)

            sw.Stop()
            ' Form-level counter that goes up once per file; this method never resets it.
            totalProcessedRecords += 1
            AppendLog($"Datei abgeschlossen: {Path.GetFileName(currentFile)} | Dauer: {sw.Elapsed.TotalMilliseconds:F0} ms")
        Next

        Return imported
    End Function

    Private Function ProcessItemsInBackground(items As List(Of ProcessingItem),
                                          tessPath As String,
                                          progress As IProgress(Of ScanProgressInfo),
                                          token As CancellationToken) As List(Of Object())

        Dim imported As New List(Of Object())

        Dim normalizedFields = GetOrderedFields().Select(Function(f) NormalizeField(f.Clone())).Where(Function(f) f.IsEnabled).ToList()
        Dim useBw = False
        Dim referenceAnchor As ReferenceAnchorDefinition = If(currentReferenceAnchor Is Nothing, Nothing, currentReferenceAnchor.Clone())
        Dim enableSmartOcrRetry = My.Settings.EnableSmartOcrRetry

        If chkSaveFieldImages IsNot Nothing Then useBw = chkSaveFieldImages.Checked

        For i As Integer = 0 To items.Count - 1
            ' The log entry is written before the throw so that the log shows why the batch
            ' stopped; as above, this runs only between items.
            If token.IsCancellationRequested Then
                AppendLog("Abbruch angefordert - Verarbeitung wird beendet.")
                token.ThrowIfCancellationRequested()
            End If
            Dim item = items(i)

            Dim sw As Stopwatch = Stopwatch.StartNew()
            Dim displayName = item.FileName
            ' SelectedPageIndex is zero-based, so page index 0 is shown as "Seite 1".
            If item.IsPdf AndAlso item.SelectedPageIndex.HasValue Then
                displayName &= $" | Seite {item.SelectedPageIndex.Value + 1}"
            End If

            AppendLog($"Datei {i + 1}/{items.Count} gestartet: {displayName}")

            progress.Report(New ScanProgressInfo() With {
                .CurrentIndex = i + 1,
                .TotalCount = items.Count,
                .CurrentFile = displayName
            })

            Dim resultRow() As Object
            ' A failing item becomes an error row from CreateErrorRow, so the batch goes on and
            ' the output still has exactly one row per item, in order.
            Try
                resultRow = ProcessItem(item, tessPath, i + 1, normalizedFields, useBw, referenceAnchor, enableSmartOcrRetry)
            Catch ex As Exception
                resultRow = CreateErrorRow(item, i + 1, ex.Message)
            End Try
            imported.Add(resultRow)
            ' Each row is also passed to AppendTempResultRow as soon as it exists, not only when
            ' the whole list is returned.
            AppendTempResultRow(resultRow)

            sw.Stop()
            totalProcessedRecords += 1
            AppendLog($"Datei abgeschlossen: {displayName} | Dauer: {sw.Elapsed.TotalMilliseconds:F0} ms")
        Next

        Return imported
    End Function

    ''' <summary>
    ''' Single pass with fixed settings: SingleBlock, no whitelist, threshold 185, no scaling, no
    ''' border, no inversion. Confidence and timing are dropped and only the raw text is returned.
    ''' </summary>
    Private Function OcrFieldRaw(source As Bitmap, rect As Rectangle, tessPath As String) As String
        Return OcrFieldRawDetailed(source, rect, tessPath,
                               Tesseract.PageSegMode.SingleBlock,
                               Nothing,          ' keine Whitelist
                               "standard",       ' nur für Logausgabe
                               185,              ' bisheriger Standard-Threshold
                               1.0F,             ' kein Upscaling
                               0,                ' kein Rand
                               False).RawText
    End Function

    ' =========================
    ' SmartOCR-Logik
    ' =========================
    Private Function OcrFieldRawSmart(source As Bitmap, rect As Rectangle, tessPath As String, field As FieldDefinition) As String
        ' Measures all attempts including scoring and logging, while each attempt's DurationMs
        ' covers only its own OCR work; the final log shows both.
        Dim swTotal As Stopwatch = Stopwatch.StartNew()
        ' A missing source returns Nothing here, whereas the no-result path at the end returns an
        ' empty string.
        If IsNothing(source) Then
            AppendLog($"OcrFieldRawSmart Fehler | Versuch='BildQuelle' | Fehler='Quelle (source) ungültig'")
            Return Nothing
        End If

        AppendLog($"SmartOCR Start | Feld='{field.Name}' | Format='{field.FormatName}' | Bereich={rect.X},{rect.Y},{rect.Width},{rect.Height}")

        ' Every attempt is kept, so each ranking compares all attempts so far, not only the latest
        ' one.
        Dim allAttempts As New List(Of SmartOcrAttemptResult)

        ' -------------------------------------------------
        ' Versuch 1: Standard
        ' -------------------------------------------------
        Dim attempt1 = RunSmartOcrAttempt(
        source:=source,
        rect:=rect,
        tessPath:=tessPath,
        field:=field,
        attemptName:="standard",
        psm:=GetPreferredPageSegMode(field.FormatName),
        threshold:=185,
        scaleFactor:=1.0F,
        borderSize:=0,
        invert:=False
    )
        allAttempts.Add(attempt1)

        ' -------------------------------------------------
        ' Versuch 2: hochskaliert mit Rand
        ' -------------------------------------------------
        Dim attempt2 = RunSmartOcrAttempt(
        source:=source,
        rect:=rect,
        tessPath:=tessPath,
        field:=field,
        attemptName:="scale2_border",
        psm:=GetPreferredPageSegMode(field.FormatName),
        threshold:=185,
        scaleFactor:=2.0F,
        borderSize:=8,
        invert:=False
    )
        allAttempts.Add(attempt2)

        ' Ranks by Score first and uses Confidence only to break ties. For example, Score 5 with
        ' Conf 0.70 loses to Score 5 with Conf 0.82. The ordering is stable, so on a full tie the
        ' earlier attempt wins.
        Dim firstBest = allAttempts.OrderByDescending(Function(a) a.Score).ThenByDescending(Function(a) a.Confidence).FirstOrDefault()

        ' The third attempt runs only when the top-ranked of the first two is not good enough.
        ' IsGoodEnough is looked at only on that top-ranked attempt.
        If firstBest IsNot Nothing AndAlso firstBest.IsGoodEnough Then
            swTotal.Stop()
            AppendLog($"SmartOCR Final | Feld='{field.Name}' | Gewählt='{firstBest.AttemptName}' | Score={firstBest.Score} | Conf={firstBest.Confidence:0.00} | OCR-Dauer={allAttempts.Sum(Function(a) a.DurationMs)} ms | Gesamt={swTotal.Elapsed.TotalMilliseconds:F0} ms | Text='{TruncateForLog(firstBest.ProcessedText, 80)}'")
            ' Returns RawText, not ProcessedText: post-processing is used only for scoring and
            ' logging.
            Return firstBest.RawText
        End If

        AppendLog($"SmartOCR Nachbesserung | Feld='{field.Name}' | Grund='Ergebnis noch nicht gut genug'")

        ' -------------------------------------------------
        ' Versuch 3: Nachbesserung
        ' -------------------------------------------------
        Dim attempt3 = RunSmartOcrAttempt(
        source:=source,
        rect:=rect,
        tessPath:=tessPath,
        field:=field,
        attemptName:="scale2_border_altpsm",
        psm:=GetFallbackPageSegMode(field.FormatName),
        threshold:=170,
        scaleFactor:=2.0F,
        borderSize:=10,
        invert:=True
    )
        ' Retry settings: fallback page segmentation mode, lower threshold 170, border 10 and
        ' inverted binarization, still at scale 2.
        allAttempts.Add(attempt3)

        ' All three attempts are ranked again, so the retry is chosen only if it beats the better
        ' of the first two.
        Dim bestAttempt = allAttempts.OrderByDescending(Function(a) a.Score).ThenByDescending(Function(a) a.Confidence).FirstOrDefault()

        swTotal.Stop()
        If bestAttempt IsNot Nothing Then
            AppendLog($"SmartOCR Final | Feld='{field.Name}' | Gewählt='{bestAttempt.AttemptName}' | Score={bestAttempt.Score} | Conf={bestAttempt.Confidence:0.00} | OCR-Dauer={allAttempts.Sum(Function(a) a.DurationMs)} ms | Gesamt={swTotal.Elapsed.TotalMilliseconds:F0} ms | Text='{TruncateForLog(bestAttempt.ProcessedText, 80)}'")
            Return bestAttempt.RawText
        End If

        ' Reached only when the ranking gives Nothing, meaning the list is empty or its top entry
        ' is Nothing.
        AppendLog($"SmartOCR Ende ohne Ergebnis | Feld='{field.Name}' | Gesamt={swTotal.Elapsed.TotalMilliseconds:F0} ms")
        Return ""
    End Function

    ' Führt einen SmartOCR-Versuch mit allen wichtigen Parametern aus.
    Private Function RunSmartOcrAttempt(
    source As Bitmap,
    rect As Rectangle,
    tessPath As String,
    field As FieldDefinition,
    attemptName As String,
    psm As Tesseract.PageSegMode,
    threshold As Integer,
    scaleFactor As Single,
    borderSize As Integer,
    invert As Boolean) As SmartOcrAttemptResult

        ' Returns Nothing instead of a result object; OcrFieldRawSmart adds whatever comes back to
        ' its list.
        If IsNothing(source) Then
            AppendLog($"RunSmartOcrAttempt Fehler | Versuch='{attemptName}' | Fehler='Quelle (source) ungültig'")
            Return Nothing
        End If

        Dim attempt As SmartOcrAttemptResult = OcrFieldRawDetailed(
    source:=source,
    rect:=rect,
    tessPath:=tessPath,
    psm:=psm,
    whitelist:=GetWhitelistForFormat(field.FormatName),
    attemptName:=attemptName,
    threshold:=threshold,
    scaleFactor:=scaleFactor,
    borderSize:=borderSize,
    invert:=invert
)
        ' PostProcess, EvaluateSmartOcrResult and IsSmartOcrResultGoodEnough are all driven by the
        ' format name. Score and the good-enough decision use the processed text, the raw text and
        ' Tesseract's confidence.
        attempt.ProcessedText = PostProcess(attempt.RawText, field.FormatName)
        attempt.Score = EvaluateSmartOcrResult(field.FormatName, attempt.RawText, attempt.ProcessedText, attempt.Confidence)
        attempt.IsGoodEnough = IsSmartOcrResultGoodEnough(field.FormatName, attempt.ProcessedText, attempt.Confidence, attempt.Score)
        AppendLog($"SmartOCR Versuch | Feld='{field.Name}' | Versuch='{attempt.AttemptName}' | PSM={psm} | Thr={threshold} | Scale={scaleFactor:0.0} | Border={borderSize} | Invert={invert} | Score={attempt.Score} | Conf={attempt.Confidence:0.00} | Dauer={attempt.DurationMs} ms | Text='{TruncateForLog(attempt.ProcessedText, 80)}'")
        Return attempt
    End Function

    ' Detaillierter OCR-Versuch mit Feinsteuerung und Zeitmessung.
    Private Function OcrFieldRawDetailed(
    source As Bitmap,
    rect As Rectangle,
    tessPath As String,
    psm As Tesseract.PageSegMode,
    whitelist As String,
    attemptName As String,
    threshold As Integer,
    scaleFactor As Single,
    borderSize As Integer,
    invert As Boolean) As SmartOcrAttemptResult

        ' Started before cropping, so DurationMs includes cropping, preparation, engine creation
        ' and recognition.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' These defaults describe a failed attempt: empty text, confidence 0 and Score
        ' Integer.MinValue. A caller that does not overwrite Score will rank this attempt last.
        Dim result As New SmartOcrAttemptResult() With {
        .AttemptName = attemptName,
        .PageSegMode = psm,
        .RawText = "",
        .ProcessedText = "",
        .Confidence = 0.0F,
        .Score = Integer.MinValue,
        .IsGoodEnough = False,
        .DurationMs = 0
    }

        If Not IsNothing(source) Then
            Try
                ' The field rectangle is passed with the source size to MakeSafeRectangle before
                ' cropping, because Bitmap.Clone throws for a rectangle outside the image.
                Dim clippedRect As Rectangle = MakeSafeRectangle(rect, source.Width, source.Height)

                Using cropped As Bitmap = source.Clone(clippedRect, source.PixelFormat)
                    Using prepared As Bitmap = PrepareBitmapForOcr(cropped, threshold, scaleFactor, borderSize, invert)
                        ' A new engine is created for each attempt, with tessPath as the data
                        ' directory. The whitelist is set only on this instance, so it does not
                        ' carry over to other attempts.
                        Using engine As New Tesseract.TesseractEngine(tessPath, "deu", Tesseract.EngineMode.Default)

                            If Not String.IsNullOrWhiteSpace(whitelist) Then
                                engine.SetVariable("tessedit_char_whitelist", whitelist)
                            End If

                            Using pix As Tesseract.Pix = Tesseract.PixConverter.ToPix(prepared)
                                Using page As Tesseract.Page = engine.Process(pix, psm)
                                    ' Appending "" turns a Nothing from GetText into an empty
                                    ' string before Trim.
                                    result.RawText = (page.GetText() & "").Trim()
                                    ' Mean confidence from the Tesseract wrapper, on a 0-to-1
                                    ' scale; it is logged with two decimals.
                                    result.Confidence = page.GetMeanConfidence()
                                End Using
                            End Using

                        End Using
                    End Using
                End Using
            Catch ex As Exception
                ' The exception is logged and swallowed, so the caller gets the default result
                ' with empty text and zero confidence.
                AppendLog($"SmartOCR Fehler | Versuch='{attemptName}' | Fehler='{ex.Message}'")
            Finally
                ' Runs on success and on failure, so every attempt that got past the source check
                ' records a duration.
                sw.Stop()
                result.DurationMs = sw.ElapsedMilliseconds
            End Try
        Else
            ' With no source, DurationMs stays 0 and the text stays empty.
            AppendLog($"SmartOCR Fehler | Versuch='{attemptName}' | Fehler='Quelle (source) ungültig'")
        End If
        Return result
    End Function

    Private Function PrepareBitmapForOcr(src As Bitmap, threshold As Integer, scaleFactor As Single, borderSize As Integer, invert As Boolean) As Bitmap
        Dim resultBmp As Bitmap = Nothing
        Dim extraBmp As Bitmap = Nothing
        Dim borderBmp As Bitmap = Nothing
        Try
            ' Binarization runs at the original resolution, so a later bicubic upscale smooths the
            ' black-and-white edges into gray.
            resultBmp = ToBlackWhite(src, threshold, invert)

            ' The 1.01 margin skips resizing for factors at or near 1.0, and also for any factor
            ' below 1.
            If scaleFactor > 1.01F Then
                extraBmp = ResizeBitmapHighQuality(resultBmp, scaleFactor)
                ' Each intermediate bitmap is disposed as soon as it is replaced. The helper
                ' variable is then set to Nothing, so Finally does not dispose the bitmap now held
                ' in resultBmp a second time.
                resultBmp.Dispose()
                resultBmp = extraBmp
                extraBmp = Nothing
            End If

            If borderSize > 0 Then
                borderBmp = AddWhiteBorder(resultBmp, borderSize)
                resultBmp.Dispose()
                resultBmp = borderBmp
                borderBmp = Nothing
            End If
            ' Wichtig: Ausgabe eigenständig machen, danach interne Objekte freigeben.
            Return CType(resultBmp.Clone(), Bitmap)
        Finally
            ' The returned bitmap is a Clone made before this cleanup, so the caller gets its own
            ' independent bitmap and must dispose it.
            If resultBmp IsNot Nothing Then resultBmp.Dispose()
            If extraBmp IsNot Nothing Then extraBmp.Dispose()
            If borderBmp IsNot Nothing Then borderBmp.Dispose()
        End Try
    End Function

    Private Function ResizeBitmapHighQuality(src As Bitmap, scaleFactor As Single) As Bitmap
        ' Rounds the scaled size, e.g. width 101 at factor 2.0 gives 202. Math.Max keeps a very
        ' small region from producing a zero-size Bitmap, which would throw.
        Dim newWidth As Integer = Math.Max(1, CInt(src.Width * scaleFactor))
        Dim newHeight As Integer = Math.Max(1, CInt(src.Height * scaleFactor))
        Dim result As New Bitmap(newWidth, newHeight)

        Using g As Graphics = Graphics.FromImage(result)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' Clearing to white first means any pixels the draw does not cover come out white
            ' rather than transparent.
            g.Clear(Color.White)
            g.DrawImage(src, New Rectangle(0, 0, newWidth, newHeight))
        End Using

        Return result
    End Function

    Private Function AddWhiteBorder(src As Bitmap, borderSize As Integer) As Bitmap
        ' Each dimension grows by twice the border, e.g. 200x40 with border 8 becomes 216x56.
        Dim result As New Bitmap(src.Width + (borderSize * 2), src.Height + (borderSize * 2))

        Using g As Graphics = Graphics.FromImage(result)
            g.Clear(Color.White)
            ' Width and height are given explicitly so DrawImage does not rescale the image
            ' according to its DPI.
            g.DrawImage(src, borderSize, borderSize, src.Width, src.Height)
        End Using

        Return result
    End Function

    Private Function ToBlackWhite(src As Bitmap, Optional threshold As Integer = 185, Optional invert As Boolean = False) As Bitmap
        ' Erzeugt ein Schwarz-Weiß-Bild. `invert` wird beim Alternativversuch genutzt.
        Dim bw As New Bitmap(src.Width, src.Height)

        For y = 0 To src.Height - 1
            For x = 0 To src.Width - 1
                Dim c = src.GetPixel(x, y)
                ' BT.601 luma weights; alpha is ignored. For example, pure red (255,0,0) gives 76,
                ' which is below the default 185 and so becomes black.
                Dim gray = CInt(c.R * 0.299 + c.G * 0.587 + c.B * 0.114)
                Dim isDark = gray < threshold

                ' With invert, light pixels become black and dark text becomes white.
                If invert Then isDark = Not isDark

                ' Every output pixel is pure black or pure white.
                Dim v = If(isDark, 0, 255)
                bw.SetPixel(x, y, Color.FromArgb(v, v, v))
            Next
        Next

        Return bw
    End Function

    ' PSM-Standard pro Format: Block-Segmentation hilft bei mehrzeiligen oder uneinheitlichen Feldern.
    Private Function GetPreferredPageSegMode(formatName As String) As Tesseract.PageSegMode
        ' A null format name counts as empty, and names are matched after trimming and
        ' lower-casing. Any format not listed gets SingleBlock.
        Select Case (If(formatName, "")).Trim().ToLowerInvariant()
            Case "plate", "plate_compact_with_space", "case", "date", "zip", "zip_only", "city_only", "street", "gender", "first_name", "last_name"
                Return Tesseract.PageSegMode.SingleLine
            Case Else
                Return Tesseract.PageSegMode.SingleBlock
        End Select
    End Function

    ' Alternativer PSM für die Nachbesserung bei schwierigeren Feldern.
    Private Function GetFallbackPageSegMode(formatName As String) As Tesseract.PageSegMode
        ' Every other format, including unknown ones, falls back to SingleLine, so a field that
        ' used block mode in the first two attempts switches to line mode on retry.
        Select Case (If(formatName, "")).Trim().ToLowerInvariant()
            Case "plate", "plate_compact_with_space", "zip_only", "gender"
                Return Tesseract.PageSegMode.SingleWord
            Case Else
                Return Tesseract.PageSegMode.SingleLine
        End Select
    End Function

    Private Function GetWhitelistForFormat(formatName As String) As String
        ' Whitelists pro Format, ohne die globale Tesseract-Instanz zu verändern.
        Select Case (If(formatName, "")).Trim().ToLowerInvariant()
            ' Uppercase letters, umlauts, digits, space and hyphen.
            Case "plate", "plate_compact_with_space"
                Return "ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜ0123456789 -"
            Case "case"
                Return "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
            Case "date"
                ' Digits and dots only.
                Return "0123456789."
            Case "zip_only"
                Return "0123456789"
            Case "gender"
                Return "MWABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜäöüß"
            Case Else
                ' Broadest set, including lowercase letters and space. It applies to every format
                ' without its own case above, such as zip, city_only, street and the name formats.
                Return "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzÄÖÜäöüß0123456789-./ "
        End Select
    End Function

End Class
