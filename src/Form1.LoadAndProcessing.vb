' Handles the processing and result side of the main form: it turns documents into result rows,
' mirrors those rows to a semicolon-separated temp file, and shows that file in the grid.
' ProcessFile and ProcessItem read each enabled field in three passes: non-lookup fields first,
' then lookup fields, then only exportable data fields into the row. AppendTempResultRow writes
' rows that ParseCsvLine reads back. LoadTempResultsIntoGrid and RefreshGridFromTempFile share
' resultsTable and lastLoadedTempResultLineCount, so a timer tick during a scan appends only the
' lines added since the last read. Form1_Load restores the previous run's file on startup, and
' FormClosing offers to delete it.
Imports System.IO
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one row as a single semicolon-joined line to the current temp file, written as
    ''' UTF-8. Each value is converted with Convert.ToString and then passed through Csv. A null
    ''' array or an unset path writes nothing.
    ''' </summary>
    Private Sub AppendTempResultRow(values() As Object)
        Try
            If values Is Nothing Then Return
            If String.IsNullOrWhiteSpace(currentTempResultFilePath) Then Return

            Dim lineParts As New List(Of String)
            For Each value In values
                lineParts.Add(Csv(Convert.ToString(value)))
            Next

            File.AppendAllText(currentTempResultFilePath, String.Join(";", lineParts) + Environment.NewLine, System.Text.Encoding.UTF8)
        Catch ex As Exception
            ' Write errors are only logged, so a failing temp file never stops the scan that
            ' produced the row.
            AppendLog("Temp-Ergebniszeile konnte nicht geschrieben werden: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Splits one line on semicolons that are outside quotes. A quote toggles quoted mode, and a
    ''' doubled quote inside quotes yields one literal quote. For example, a;"b;c";"d""e" gives a,
    ''' b;c and d"e. A null line gives an empty list.
    ''' </summary>
    Private Function ParseCsvLine(line As String) As List(Of String)
        Dim result As New List(Of String)
        If line Is Nothing Then Return result

        Dim current As New System.Text.StringBuilder()
        Dim inQuotes As Boolean = False
        For index = 0 To line.Length - 1
            Dim ch = line(index)
            If ch = """"c Then
                If inQuotes AndAlso index + 1 < line.Length AndAlso line(index + 1) = """"c Then
                    current.Append(""""c)
                    ' Skips the second quote of the pair. Without this, it would toggle quoted
                    ' mode back off.
                    index += 1
                Else
                    inQuotes = Not inQuotes
                End If
            ElseIf ch = ";"c AndAlso Not inQuotes Then
                result.Add(current.ToString())
                current.Clear()
            Else
                current.Append(ch)
            End If
        Next

        ' The last field is always added, so an empty line gives one empty field and a trailing
        ' semicolon gives a trailing empty field.
        result.Add(current.ToString())
        Return result
    End Function

    ''' <summary>
    ''' Rebuilds the grid from the fixed last_run_results.csv in the runtime data folder. The first
    ''' line supplies the column names, and every later line becomes a row.
    ''' </summary>
    Private Sub LoadTempResultsIntoGrid()
        Try
            Dim tempResultFile As String = Path.Combine(GetRuntimeDataFolder(), "last_run_results.csv")
            If Not System.IO.File.Exists(tempResultFile) Then Return

            Dim lines = System.IO.File.ReadAllLines(tempResultFile, System.Text.Encoding.UTF8).ToList()
            ' Requires a header plus at least one data line, so a header-only file leaves the grid
            ' unchanged.
            If lines.Count < 2 Then Return

            Dim rows As New DataTable()
            Dim header = ParseCsvLine(lines(0))
            For Each columnName In header
                ' A duplicate header name makes Columns.Add throw, and the catch below logs it
                ' instead of loading a partial table.
                rows.Columns.Add(columnName)
            Next

            For lineIndex = 1 To lines.Count - 1
                Dim values = ParseCsvLine(lines(lineIndex))
                ' Short lines are padded with empty strings and long lines are cut to the column
                ' count. With 3 columns, a 2-value line gains one "" and a 5-value line keeps its
                ' first 3 values.
                While values.Count < rows.Columns.Count
                    values.Add("")
                End While
                rows.Rows.Add(values.Take(rows.Columns.Count).Cast(Of Object).ToArray())
            Next

            resultsTable = rows
            ' Clearing the source first makes the grid regenerate its columns for the new table.
            DataGridView1.DataSource = Nothing
            DataGridView1.AutoGenerateColumns = True
            DataGridView1.DataSource = resultsTable
            ' Stores how many lines the table now reflects, so RefreshGridFromTempFile appends
            ' only lines beyond this count.
            lastLoadedTempResultLineCount = lines.Count
        Catch ex As Exception
            AppendLog("Temp-Ergebnisse konnten nicht geladen werden: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Appends the rows added to the current temp file since the last read, without rebuilding the
    ''' table.
    ''' </summary>
    Private Sub RefreshGridFromTempFile()
        Try
            If String.IsNullOrWhiteSpace(currentTempResultFilePath) Then Return
            If Not File.Exists(currentTempResultFilePath) Then Return

            Dim lines = File.ReadAllLines(currentTempResultFilePath, System.Text.Encoding.UTF8).ToList()
            ' Zero or one line means there are no data rows yet.
            If lines.Count <= 1 Then Return

            If resultsTable Is Nothing Then
                ' With no table yet, this performs a full load, which sets the line count for
                ' later calls.
                LoadTempResultsIntoGrid()
                Return
            End If

            ' If the file has not grown, or has shrunk, nothing is added. Rows already shown are
            ' never removed here.
            If lines.Count <= lastLoadedTempResultLineCount Then
                Return
            End If

            For lineIndex = lastLoadedTempResultLineCount To lines.Count - 1
                ' Skips the header when nothing has been loaded yet, that is, when the count
                ' starts at 0.
                If lineIndex = 0 Then Continue For
                Dim values = ParseCsvLine(lines(lineIndex))
                While values.Count < resultsTable.Columns.Count
                    values.Add("")
                End While
                resultsTable.Rows.Add(values.Take(resultsTable.Columns.Count).Cast(Of Object).ToArray())
            Next

            lastLoadedTempResultLineCount = lines.Count
        Catch ex As Exception
            AppendLog("Temp-Grid-Aktualisierung fehlgeschlagen: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates and starts the refresh timer once. Repeated calls return early, so there is never a
    ''' second Tick handler.
    ''' </summary>
    Private Sub InitializeTempResultRefreshTimer()
        If tempResultRefreshTimer IsNot Nothing Then Return

        tempResultRefreshTimer = New Timer()
        tempResultRefreshTimer.Interval = 3000 ' alle 3 Sekunden
        AddHandler tempResultRefreshTimer.Tick, AddressOf TempResultRefreshTimer_Tick
        tempResultRefreshTimer.Start()
    End Sub
    ''' <summary>
    ''' Refreshes the grid only while a scan runs. The flag drops a tick that arrives while the
    ''' previous refresh is still running.
    ''' </summary>
    Private Sub TempResultRefreshTimer_Tick(sender As Object, e As EventArgs)
        If isRefreshingTempGrid Then Return
        If Not isScanRunning Then Return

        isRefreshingTempGrid = True
        Try
            RefreshGridFromTempFile()
        Catch
        Finally
            isRefreshingTempGrid = False
        End Try
    End Sub

    ''' <summary>
    ''' Hands the current log path to Process.Start only when the path is set and the file exists.
    ''' Otherwise it shows a message, and start failures are reported the same way.
    ''' </summary>
    Private Sub OpenCurrentLogFile()
        Try
            If Not String.IsNullOrWhiteSpace(currentLogFilePath) AndAlso File.Exists(currentLogFilePath) Then
                Process.Start(currentLogFilePath)
            Else
                MessageBox.Show("Keine Logdatei vorhanden.")
            End If
        Catch ex As Exception
            MessageBox.Show("Logdatei konnte nicht geöffnet werden: " & ex.Message)
        End Try
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = System.Drawing.ColorTranslator.FromHtml("#F5F7FA")

        LicenseManager.LoadLicense()
        lblLicenseStatus.Text = "Lizenz: " & LicenseManager.GetLicenseDisplayText()

        ' A built-in menu of the log box would win over its ContextMenuStrip, so none is kept.
        txtLog.ContextMenu = Nothing
        ' Editor and preview controls are built before the profile is loaded, which fills them.
        InitializeDynamicPreviewArea()
        InitializeExtraControls()
        BuildRuntimeEditorControls()
        LoadSourceFolderOnStartup()

        ' The formats are only added when the designer supplied none. They are added before the
        ' profile is loaded, so that the profile can select its saved format.
        If cmbExportFormat.Items.Count = 0 Then
            cmbExportFormat.Items.Add("CSV")
            cmbExportFormat.Items.Add("Excel")
            cmbExportFormat.Items.Add("JSON")
            cmbExportFormat.Items.Add("XML")
            cmbExportFormat.Items.Add("HTML-Vorlage")
        End If

        If My.Settings.last_cmbProfiles <> "" Then
            Try
                ' A failing saved profile is ignored, so the form still opens with whatever state
                ' exists.
                LoadProfile(My.Settings.last_cmbProfiles)
            Catch ex As Exception
            End Try
        Else
            ' With no remembered profile, the profile named profil1 is loaded.
            LoadProfile("profil1")
        End If

        ' The list is refreshed after loading, so the combo box text can show the profile now
        ' active.
        RefreshProfilesList()
        cmbProfiles.Text = currentProfileName

        ' The first format is preselected when the profile selected none.
        If cmbExportFormat.SelectedIndex = -1 AndAlso cmbExportFormat.Items.Count > 0 Then
            cmbExportFormat.SelectedIndex = 0
        End If

        lblProgressInfo.Text = ""
        ProgressBar1.Value = 0
        Panel_process_info.Visible = False

        ' Auto-detection runs when no Tesseract folder is stored or the stored folder no longer
        ' exists.
        If My.Settings.TesseractPath = "" Then
            TryAutoDetectTesseract()
        Else
            If Not Directory.Exists(My.Settings.TesseractPath) Then
                TryAutoDetectTesseract()
            End If
        End If

        LicenseManager.GetLicenseDisplayText()

        ' Each settings read is wrapped, so one unreadable setting leaves its control at the
        ' default instead of aborting the load.
        Try
            ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Checked = My.Settings.Tabellarias
            DateinameAlsSpalteAnzeigenToolStripMenuItem.Checked = My.Settings.DateinameAlsSpalteAnzeigen
            ' This setting is stored as text, so the box is checked only when the setting equals
            ' CStr(True).
            chkIncludeSubfolders.Checked = (My.Settings.chkIncludeSubfolders = CStr(True))
        Catch ex As Exception
        End Try

        Try
            chkSmartOcrRetry.Checked = My.Settings.EnableSmartOcrRetry
        Catch ex As Exception
        End Try

        genderdetection.LoadFirstNameGenderMap()
        LoadCustomFormats()
        AdjustTopLayout()
        UpdateFolderUi()
        ' Shows any results kept from the previous run, then starts the timer that refreshes the
        ' grid during later scans.
        LoadTempResultsIntoGrid()
        InitializeTempResultRefreshTimer()
    End Sub

    ''' <summary>
    ''' Asks about the kept temp results on close. Cancel keeps the form open, and Yes deletes the
    ''' file. No keeps the file, so the next start loads it into the grid again.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim tempResultFile As String = Path.Combine(GetRuntimeDataFolder(), "last_run_results.csv")
            If System.IO.File.Exists(tempResultFile) Then
                Dim answer = MessageBox.Show(
                    "Es sind noch zwischengespeicherte Ergebnisse vorhanden." & Environment.NewLine &
                    "Möchten Sie diese beim Beenden löschen?",
                    "Temporäre Daten",
                    MessageBoxButtons.YesNoCancel,
                    MessageBoxIcon.Question)

                If answer = DialogResult.Cancel Then
                    e.Cancel = True
                ElseIf answer = DialogResult.Yes Then
                    Try
                        System.IO.File.Delete(tempResultFile)
                    Catch ex As Exception
                        MessageBox.Show("Temp-Datei konnte nicht gelöscht werden: " & ex.Message)
                    End Try
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all field definitions with five defaults and clears the reference anchor. The
    ''' coordinates are pixel rectangles on the page image.
    ''' </summary>
    Private Sub InitDefaultFields()
        fieldDefinitions.Clear()
        currentReferenceAnchor = Nothing

        fieldDefinitions.Add(New FieldDefinition With {
    .Name = "Verwendungszweck",
    .X = 1035,
    .Y = 500,
    .Width = 255,
        .Height = 55,
    .FormatName = "case",
    .ExportOrder = 1,
        .SaveImageCrop = True,
    .IsEnabled = True
})

        fieldDefinitions.Add(New FieldDefinition With {
    .Name = "Kennzeichen",
    .X = 430,
    .Y = 418,
    .Width = 250,
        .Height = 58,
    .FormatName = "plate",
    .ExportOrder = 2,
        .SaveImageCrop = True,
    .IsEnabled = True
})

        ' Vorname and Nachname use the same rectangle and differ only in FormatName, so both read
        ' the same area.
        fieldDefinitions.Add(New FieldDefinition With {
    .Name = "Vorname",
    .X = 245,
    .Y = 1170,
    .Width = 430,
        .Height = 60,
    .FormatName = "first_name",
    .ExportOrder = 3,
        .SaveImageCrop = False,
    .IsEnabled = True
})

        fieldDefinitions.Add(New FieldDefinition With {
    .Name = "Nachname",
    .X = 245,
    .Y = 1170,
    .Width = 430,
        .Height = 60,
    .FormatName = "last_name",
    .ExportOrder = 4,
        .SaveImageCrop = False,
    .IsEnabled = True
})

        fieldDefinitions.Add(New FieldDefinition With {
    .Name = "Geschlecht",
    .X = 230,
    .Y = 1298,
    .Width = 40,
        .Height = 60,
    .FormatName = "empty",
    .ExportOrder = 5,
        .SaveImageCrop = False,
    .IsEnabled = True
})
    End Sub

    ''' <summary>
    ''' Builds the grid table: three internal columns, then one column per export field under its
    ''' effective export name. Rows from ProcessFile, ProcessItem and CreateErrorRow start with the
    ''' same three values: row id, display name and path.
    ''' </summary>
    Private Function CreateResultsTable() As DataTable
        Dim table As New DataTable()
        table.Columns.Add("__RowId", GetType(Integer))
        table.Columns.Add("__FileName")
        table.Columns.Add("__FullPath")

        For Each field In GetExportFields()
            table.Columns.Add(field.GetEffectiveExportColumnName())
        Next

        Return table
    End Function




    ''' <summary>
    ''' Fills blank properties with defaults and returns the same instance it changed. It is
    ''' repeatable, so the processing loops call it on every pass.
    ''' </summary>
    Private Function NormalizeField(field As FieldDefinition) As FieldDefinition
        If field Is Nothing Then Return Nothing

        If String.IsNullOrWhiteSpace(field.SourceType) Then field.SourceType = "image_region"
        If String.IsNullOrWhiteSpace(field.FormatName) Then field.FormatName = "text"
        If String.IsNullOrWhiteSpace(field.FieldRole) Then field.FieldRole = "data"
        If String.IsNullOrWhiteSpace(field.ExportColumnName) Then field.ExportColumnName = field.Name
        If String.IsNullOrWhiteSpace(field.LookupSeparator) Then field.LookupSeparator = ";"
        If String.IsNullOrWhiteSpace(field.LookupSeparator) Then field.LookupSeparator = ","

        ' Helper and action_only fields are never exported, whatever ExportToTable held before.
        If String.Equals(field.FieldRole, "helper", StringComparison.OrdinalIgnoreCase) OrElse
       String.Equals(field.FieldRole, "action_only", StringComparison.OrdinalIgnoreCase) Then
            field.ExportToTable = False
        End If

        If String.Equals(field.SourceType, "lookup_csv", StringComparison.OrdinalIgnoreCase) Then
            If String.IsNullOrWhiteSpace(field.LookupKeyField) Then
                ' A lookup field without a key field is keyed on Kennzeichen by default.
                field.LookupKeyField = "Kennzeichen"
            End If
            If String.IsNullOrWhiteSpace(field.LookupSeparator) Then
                field.LookupSeparator = ";"
            End If
        End If

        Return field
    End Function

    ''' <summary>
    ''' Maps a trimmed, case-insensitive key to a file property. Creation and write times are
    ''' formatted as yyyy-MM-dd HH:mm:ss. Image and PDF keys go to MetadataHelper with the parameter
    ''' as given. A null or unknown key returns "".
    ''' </summary>
    Private Function GetMetadataValue(sourceParameter As String, filePath As String) As String
        Select Case (If(sourceParameter, "")).Trim().ToLowerInvariant()
            Case "created"
                Return File.GetCreationTime(filePath).ToString("yyyy-MM-dd HH:mm:ss")

            Case "modified"
                Return File.GetLastWriteTime(filePath).ToString("yyyy-MM-dd HH:mm:ss")

            Case "extension"
                Return Path.GetExtension(filePath)

            Case "directory"
                Return Path.GetDirectoryName(filePath)

            Case "name_no_ext"
                Return Path.GetFileNameWithoutExtension(filePath)

            Case "image_width", "image_height", "exif_date_taken", "exif_camera_maker", "exif_camera_model"
                Return MetadataHelper.GetImageMetadataValue(sourceParameter, filePath)

            Case "pdf_title", "pdf_author", "pdf_subject", "pdf_keywords", "pdf_page_count"
                Return MetadataHelper.GetPdfMetadataValue(sourceParameter, filePath)

            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Produces one field's final text. Non-image sources return directly, and every other source
    ''' type, including unknown ones, is read by OCR. An enabled lookup on a non-lookup field
    ''' replaces the value when the lookup is not blank, and the result is always passed through
    ''' PostProcess with the field's format.
    ''' </summary>
    Private Function GetFieldValue(field As FieldDefinition,
                               bmp As Bitmap,
                               filePath As String,
                               tessPath As String,
                               docOffset As Point,
                               resolvedFieldValues As Dictionary(Of String, String),
                               enableSmartOcrRetry As Boolean) As String

        NormalizeField(field)

        Dim sourceType = (If(field.SourceType, "image_region")).Trim().ToLowerInvariant()
        Dim resultValue As String = ""

        Select Case sourceType
            Case "filename"
                resultValue = Path.GetFileName(filePath)

            Case "filepath"
                resultValue = filePath

            Case "constant"
                resultValue = If(field.SourceParameter, "")

            Case "metadata"
                resultValue = GetMetadataValue(field.SourceParameter, filePath)

            Case "lookup_csv"
                ' Lookups see only the values resolved earlier in the current file's dictionary.
                resultValue = ResolveLookupCsvValue(field, resolvedFieldValues)

            Case Else
                ' The field rectangle is shifted by the document offset, so fields follow a page
                ' whose anchor is displaced.
                Dim roi = ApplyOffsetToRectangle(field.ToRectangle(), docOffset)

                AppendLog($"OCR-Feld Start | Feld='{field.Name}' | Format='{field.FormatName}' | Bereich={roi.X},{roi.Y},{roi.Width},{roi.Height}")

                Dim rawValue As String

                If enableSmartOcrRetry Then
                    rawValue = OcrFieldRawSmart(bmp, roi, tessPath, field)
                Else
                    rawValue = OcrFieldRaw(bmp, roi, tessPath)
                End If

                resultValue = rawValue

                AppendLog($"OCR-Feld Ende  | Feld='{field.Name}' | Roh='{TruncateForLog(rawValue, 80)}'")

        End Select
        If field.LookupEnabled AndAlso Not String.Equals(sourceType, "lookup_csv", StringComparison.OrdinalIgnoreCase) Then
            Dim lookupValue = ResolveLookupCsvValue(field, resolvedFieldValues)
            If Not String.IsNullOrWhiteSpace(lookupValue) Then
                resultValue = lookupValue
            End If
        End If
        Return PostProcess(resultValue, field.FormatName)
    End Function

    ''' <summary>
    ''' Builds one result row: row id, file name, path, then one value per exported data field in
    ''' list order. Values are keyed by field name, ignoring case. If two fields share a name, the
    ''' later value wins and both columns export it.
    ''' </summary>
    Private Function ProcessFile(filePath As String,
                             tessPath As String,
                             rowId As Integer,
                             orderedFields As List(Of FieldDefinition),
                             saveFieldImages As Boolean,
                             referenceAnchor As ReferenceAnchorDefinition,
                             enableSmartOcrRetry As Boolean) As Object()

        Dim rowValues As New List(Of Object)()
        Dim resolvedFieldValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        rowValues.Add(rowId)
        rowValues.Add(Path.GetFileName(filePath))
        rowValues.Add(filePath)

        Using bmp = LoadImage(filePath)

            ' The offset is computed once per image and applied to every image field.
            Dim docOffset = ComputeDocumentOffset(bmp, referenceAnchor)

            '  Schritt 1: Alle Bildfelder auslesen und ins Dictionary speichern
            For Each field In orderedFields
                If Not field.IsEnabled Then Continue For

                Dim fieldDef = NormalizeField(field)

                ' Lookup-Felder hier noch NICHT auflösen,
                ' weil diese von Name / Vorname / Geschlecht abhängen können.
                If String.Equals(fieldDef.SourceType, "lookup_csv", StringComparison.OrdinalIgnoreCase) Then Continue For

                Dim fieldValue = GetFieldValue(fieldDef, bmp, filePath, tessPath, docOffset, resolvedFieldValues, enableSmartOcrRetry)

                resolvedFieldValues(fieldDef.Name) = fieldValue

                ' Crops are saved only when requested globally and per field, and only for
                ' image_region fields.
                If saveFieldImages AndAlso fieldDef.SaveImageCrop AndAlso
               String.Equals(fieldDef.SourceType, "image_region", StringComparison.OrdinalIgnoreCase) Then
                    SaveFieldCropImage(bmp, filePath, fieldDef, docOffset)
                End If
            Next

            ' Schritt 2: Lookup-Felder auflösen, z. B. ID aus Kennzeichen,
            ' nachdem Kennzeichen bereits aus dem Bild ausgelesen wurde.
            For Each field In orderedFields
                If Not field.IsEnabled Then Continue For

                Dim fieldDef = NormalizeField(field)

                If Not String.Equals(fieldDef.SourceType, "lookup_csv", StringComparison.OrdinalIgnoreCase) Then Continue For

                ' Lookup fields resolve in list order, so a lookup keyed on another lookup field
                ' needs that field earlier in the list.
                Dim fieldValue = ResolveLookupCsvValue(fieldDef, resolvedFieldValues)
                fieldValue = PostProcess(fieldValue, fieldDef.FormatName)
                resolvedFieldValues(fieldDef.Name) = fieldValue
            Next

        End Using

        '  Schritt 3: Nur tabellarische Datenfelder exportieren.
        ' Hilfs- und Aktionsfelder bleiben im Hintergrund
        ' und erzeugen keine zusätzlichen Exportspalten.
        For Each field In orderedFields
            ' Disabled fields produce no column. Fields excluded from export or not in the data
            ' role are still used by lookups but add no value.
            If Not field.IsEnabled Then Continue For

            Dim fieldDef = NormalizeField(field)

            If fieldDef.ExportToTable AndAlso
           String.Equals(fieldDef.FieldRole, "data", StringComparison.OrdinalIgnoreCase) Then

                Dim fieldValue As String = ""

                If resolvedFieldValues.ContainsKey(fieldDef.Name) Then
                    fieldValue = resolvedFieldValues(fieldDef.Name)
                End If

                rowValues.Add(fieldValue)
            End If
        Next

        Return rowValues.ToArray()

    End Function

    ''' <summary>
    ''' Does the same as ProcessFile for a ProcessingItem, which may point at one PDF page. The
    ''' display name gets a 1-based page suffix, so SelectedPageIndex 0 shows as " [Seite 1]".
    ''' </summary>
    Private Function ProcessItem(item As ProcessingItem,
                             tessPath As String,
                             rowId As Integer,
                             orderedFields As List(Of FieldDefinition),
                             saveFieldImages As Boolean,
                             referenceAnchor As ReferenceAnchorDefinition,
                             enableSmartOcrRetry As Boolean) As Object()

        Dim rowValues As New List(Of Object)()
        Dim resolvedFieldValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        rowValues.Add(rowId)

        Dim displayFileName = item.FileName
        If item.IsPdf AndAlso item.SelectedPageIndex.HasValue Then
            displayFileName &= String.Format(" [Seite {0}]", item.SelectedPageIndex.Value + 1)
        End If

        rowValues.Add(displayFileName)
        rowValues.Add(item.FilePath)

        AppendLog($"Lade Datei: {item.FilePath}")

        If item.IsPdf Then
            AppendLog($"→ PDF Seite: {item.SelectedPageIndex + 1}")
        End If

        ' Loads the selected page, or page 0 when none is set.
        Using bmp = LoadImage(item.FilePath, If(item.SelectedPageIndex.HasValue, item.SelectedPageIndex.Value, 0))
            If bmp Is Nothing Then
                ' A document that cannot be loaded still yields a row, so the result keeps one
                ' line per item.
                Return CreateErrorRow(item, rowId, "Dokument konnte nicht geladen werden")
            End If

            Dim docOffset = ComputeDocumentOffset(bmp, referenceAnchor)

            '  Schritt 1: Alle Bildfelder auslesen und ins Dictionary speichern
            For Each field In orderedFields
                If Not field.IsEnabled Then Continue For

                Dim fieldDef = NormalizeField(field)

                If String.Equals(fieldDef.SourceType, "lookup_csv", StringComparison.OrdinalIgnoreCase) Then Continue For

                Dim fieldValue = GetFieldValue(fieldDef, bmp, item.FilePath, tessPath, docOffset, resolvedFieldValues, enableSmartOcrRetry)

                resolvedFieldValues(fieldDef.Name) = fieldValue

                If saveFieldImages AndAlso fieldDef.SaveImageCrop AndAlso
               String.Equals(fieldDef.SourceType, "image_region", StringComparison.OrdinalIgnoreCase) Then
                    SaveFieldCropImage(bmp, item.FilePath, fieldDef, docOffset)
                End If
            Next

            ' Schritt 2: Lookup-Felder auflösen, z. B. ID aus Kennzeichen,
            ' nachdem Kennzeichen bereits aus dem Bild ausgelesen wurde.
            For Each field In orderedFields
                If Not field.IsEnabled Then Continue For

                Dim fieldDef = NormalizeField(field)

                If Not String.Equals(fieldDef.SourceType, "lookup_csv", StringComparison.OrdinalIgnoreCase) Then Continue For

                Dim fieldValue = ResolveLookupCsvValue(fieldDef, resolvedFieldValues)
                fieldValue = PostProcess(fieldValue, fieldDef.FormatName)
                resolvedFieldValues(fieldDef.Name) = fieldValue
            Next

        End Using

        '  Schritt 3: Nur tabellarische Datenfelder exportieren.
        ' Hilfs- und Aktionsfelder bleiben im Hintergrund
        ' und erzeugen keine zusätzlichen Exportspalten.
        For Each field In orderedFields
            If Not field.IsEnabled Then Continue For

            Dim fieldDef = NormalizeField(field)

            If fieldDef.ExportToTable AndAlso
           String.Equals(fieldDef.FieldRole, "data", StringComparison.OrdinalIgnoreCase) Then

                Dim fieldValue As String = ""

                If resolvedFieldValues.ContainsKey(fieldDef.Name) Then
                    fieldValue = resolvedFieldValues(fieldDef.Name)
                End If

                rowValues.Add(fieldValue)
            End If
        Next

        Return rowValues.ToArray()

    End Function

    ''' <summary>
    ''' Builds a placeholder row with the same three leading values and one empty string per export
    ''' field from GetExportFields. The message goes only to the log, prefixed [FEHLER].
    ''' </summary>
    Private Function CreateErrorRow(item As ProcessingItem, rowId As Integer, message As String) As Object()
        Dim rowValues As New List(Of Object)()

        rowValues.Add(rowId)

        Dim displayFileName = item.FileName
        If item.IsPdf AndAlso item.SelectedPageIndex.HasValue Then
            displayFileName &= String.Format(" [Seite {0}]", item.SelectedPageIndex.Value + 1)
        End If

        rowValues.Add(displayFileName)
        rowValues.Add(item.FilePath)

        Dim orderedFields = GetExportFields()
        For Each f In orderedFields
            rowValues.Add("")
        Next

        AppendLog($"[FEHLER] {displayFileName}: {message}")

        Return rowValues.ToArray()
    End Function

End Class
