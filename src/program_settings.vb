' A settings form that lets the user choose, check and store three paths in My.Settings: the
' Tesseract folder, a first-name/gender CSV and a custom formats JSON file. Each chooser validates
' its pick, calls My.Settings.Save right away and shows the path in its label. On load, the labels
' are filled from the stored settings, then the stored JSON file is read into the editor text box
' and the tooltips are set. The editor reads and writes whatever file custom_formats_json_path
' names, so that path must be set before saving. Extra gender lists are merged into the stored CSV
' through GenderImportHelper.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Text

Public Class program_settings
    ''' <summary>
    ''' Lets the user pick the Tesseract folder. The setting only changes when the chosen folder
    ''' directly contains deu.traineddata; cancelling or failing that check leaves the stored path
    ''' as it was.
    ''' </summary>
    Private Sub btnBrowseTess_Click(sender As Object, e As EventArgs) Handles btnBrowseTess.Click
        Using dlg As New FolderBrowserDialog With {
            .Description = "Bitte Tesseract-Ordner auswählen"
        }

            Dim initialPath As String = ""

            ' Start folder: the saved path if that folder still exists, otherwise a tessdata
            ' folder next to the executable, otherwise the dialog's own default.
            If Not String.IsNullOrWhiteSpace(My.Settings.TesseractPath) AndAlso
       Directory.Exists(My.Settings.TesseractPath) Then
                initialPath = My.Settings.TesseractPath
            Else
                Dim appFolderTess As String = Path.Combine(Application.StartupPath, "tessdata")
                If Directory.Exists(appFolderTess) Then
                    initialPath = appFolderTess
                End If
            End If

            If Not String.IsNullOrWhiteSpace(initialPath) Then
                dlg.SelectedPath = initialPath
            End If

            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            Dim chosenPath As String = dlg.SelectedPath

            Dim deFile As String = Path.Combine(chosenPath, "deu.traineddata")
            ' Only the chosen folder itself is checked, not its subfolders, so picking the parent
            ' of a tessdata folder is rejected.
            If Not File.Exists(deFile) Then
                MessageBox.Show("Im gewählten Ordner wurde keine deu.traineddata gefunden.",
                            "Tesseract",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Saved immediately, so the value persists even if the form is closed without any
            ' further action.
            My.Settings.TesseractPath = chosenPath
            My.Settings.Save()

            Label_tesseract_path_info.Text = chosenPath
            MessageBox.Show("Tesseract-Pfad gespeichert.")
        End Using
    End Sub


    ''' <summary>
    ''' Labels show the raw stored strings, which are empty when nothing has been chosen yet. The
    ''' editor is loaded after the labels and reads the same custom_formats_json_path setting.
    ''' </summary>
    Private Sub program_settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label_tesseract_path_info.Text = My.Settings.TesseractPath
        gender_from_firstname_CSV_path_info.Text = My.Settings.firstname_gender_csv
        Label_custom_formats_json_path_info.Text = My.Settings.custom_formats_json_path

        LoadCustomFormatsJsonIntoEditor()
        InitSettingsToolTips()
    End Sub

    ''' <summary>
    ''' Lets the user pick the first-name/gender CSV. It asks for confirmation on an unknown file
    ''' name and does a quick format check on the first lines before storing the path.
    ''' </summary>
    Private Sub Button_choose_gender_from_firstname_CSV_Click(sender As Object, e As EventArgs) Handles Button_choose_gender_from_firstname_CSV.Click
        Using dlg As New OpenFileDialog With {
            .Title = "Vornamen-CSV auswählen",
            .Filter = "CSV-Datei (*.csv)|*.csv|Alle Dateien (*.*)|*.*",
            .Multiselect = False,
            .CheckFileExists = True
        }

        ' Pre-seeds the dialog from the stored path. Any exception here, for example from a
        ' malformed stored path, is swallowed so the dialog still opens with its defaults.
        If Not String.IsNullOrWhiteSpace(My.Settings.firstname_gender_csv) Then
                Try
                    Dim existingPath As String = My.Settings.firstname_gender_csv

                    If File.Exists(existingPath) Then
                        Dim existingDir As String = Path.GetDirectoryName(existingPath)
                        Dim existingFileName As String = Path.GetFileName(existingPath)

                        If Not String.IsNullOrWhiteSpace(existingDir) AndAlso Directory.Exists(existingDir) Then
                            dlg.InitialDirectory = existingDir
                        End If

                        If Not String.IsNullOrWhiteSpace(existingFileName) Then
                            dlg.FileName = existingFileName
                        End If
                    Else
                        ' If the stored file is gone but its folder remains, the dialog opens in
                        ' that folder without preselecting a file name.
                        Dim existingDir As String = Path.GetDirectoryName(existingPath)
                        If Not String.IsNullOrWhiteSpace(existingDir) AndAlso Directory.Exists(existingDir) Then
                            dlg.InitialDirectory = existingDir
                        End If
                    End If
                Catch
                End Try
            End If

            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            Dim chosenFile As String = dlg.FileName
            ' The name is lowercased, so FirstName_Gender.CSV also matches. Any other name only
            ' goes ahead after the user answers Yes.
            Dim chosenName As String = Path.GetFileName(chosenFile).ToLowerInvariant()

            If chosenName <> "firstname_gender.csv" AndAlso
           chosenName <> "vornamen_koeln_2017.csv" Then

                If MessageBox.Show(
                "Die ausgewählte Datei hat keinen der bekannten Standardnamen." & vbCrLf & vbCrLf &
                "Trotzdem verwenden?",
                "Hinweis",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question
            ) <> DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            ' Optional: einfache Formatprüfung
            Try
                ' ReadLines is lazy, so at most the first three non-blank lines are read, however
                ' large the file is.
                Dim allLines = File.ReadLines(chosenFile).
                Where(Function(l) Not String.IsNullOrWhiteSpace(l)).
                Take(3).
                ToList()

                ' A file that is empty or holds only blank lines aborts before anything is stored.
                If allLines.Count = 0 Then
                    MessageBox.Show(
                    "Die Datei ist leer.",
                    "Warnung",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )
                    Exit Sub
                End If

                Dim formatOk As Boolean = False

                ' Semicolon format: the first line needs a non-empty name and M or W in the second
                ' field. For example, "ANNA;w" splits into "ANNA" and "w", which uppercases to W
                ' and passes. "ANNA;F" fails, and extra columns after the second are ignored.
                If allLines(0).Contains(";") Then
                    Dim parts = allLines(0).Split(";"c)
                    If parts.Length >= 2 Then
                        Dim namePart As String = parts(0).Trim()
                        Dim sexPart As String = parts(1).Trim().ToUpperInvariant()

                        If Not String.IsNullOrWhiteSpace(namePart) AndAlso
                       (sexPart = "M" OrElse sexPart = "W") Then
                            formatOk = True
                        End If
                    End If
                End If

                ' Comma format, tried only if the semicolon check failed. The first line must
                ' start with the columns vorname, anzahl and geschlecht in that order, compared
                ' trimmed and lowercased. The next non-blank line then needs a name and M or W in
                ' the third column; "Anna,12,w" passes. A file with only the header line is
                ' accepted.
                If Not formatOk AndAlso allLines(0).Contains(",") Then
                    Dim header = allLines(0).Split(","c).Select(Function(x) x.Trim().ToLowerInvariant()).ToArray()
                    Select Case header.Length
                        Case Is >= 3
                            If header(0) = "vorname" AndAlso header(1) = "anzahl" AndAlso header(2) = "geschlecht" Then
                                If allLines.Count >= 2 Then
                                    Dim parts = allLines(1).Split(","c)
                                    If parts.Length >= 3 Then
                                        Dim namePart As String = parts(0).Trim()
                                        Dim sexPart As String = parts(2).Trim().ToUpperInvariant()

                                        If Not String.IsNullOrWhiteSpace(namePart) AndAlso
                                           (sexPart = "M" OrElse sexPart = "W") Then
                                            formatOk = True
                                        End If
                                    End If
                                Else
                                    formatOk = True ' Header vorhanden, keine Datenzeile geprüft
                                End If
                            End If
                    End Select
                End If

                ' The warning does not leave the method, so execution continues and the path is
                ' stored after the message is closed.
                If Not formatOk Then
                    MessageBox.Show(
                    "Die Datei scheint kein unterstütztes CSV-Format für die Vornamen-/Geschlechtszuordnung zu haben." & vbCrLf & vbCrLf &
                    "Unterstützt werden aktuell z. B.:" & vbCrLf &
                    "ANNA;W" & vbCrLf &
                    "oder" & vbCrLf &
                    "vorname,anzahl,geschlecht",
                    "Warnung",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )
                End If

            Catch ex As Exception
                ' Read errors such as a locked file abort here, so the old setting stays in place.
                MessageBox.Show("Datei konnte nicht gelesen werden: " & ex.Message)
                Exit Sub
            End Try

            My.Settings.firstname_gender_csv = chosenFile
            My.Settings.Save()

            gender_from_firstname_CSV_path_info.Text = chosenFile
            MessageBox.Show("Vornamen-CSV wurde gespeichert.")
        End Using
    End Sub

    ''' <summary>
    ''' Lets the user choose the custom formats JSON. CheckFileExists is False, so a file that does
    ''' not exist yet can be named; the save button creates it later.
    ''' </summary>
    Private Sub Button_choose_custom_formats_json_Click(sender As Object, e As EventArgs) Handles Button_choose_custom_formats_json.Click
        Using dlg As New OpenFileDialog With {
        .Title = "custom_formats.json auswählen",
        .Filter = "JSON-Datei (*.json)|*.json|Alle Dateien (*.*)|*.*",
        .Multiselect = False,
        .CheckFileExists = False
    }

            ' The stored file is preselected only while it still exists; the Try swallows errors
            ' from a malformed stored path.
            If Not String.IsNullOrWhiteSpace(My.Settings.custom_formats_json_path) Then
                Try
                    If File.Exists(My.Settings.custom_formats_json_path) Then
                        dlg.FileName = My.Settings.custom_formats_json_path
                    End If
                Catch
                End Try
            End If

            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            Dim chosenFile As String = dlg.FileName

            ' The check tests the end of the whole lowercased path, so a name like
            ' my_custom_formats.json also passes without the prompt.
            If Not chosenFile.ToLowerInvariant().EndsWith("custom_formats.json") Then
                If MessageBox.Show(
                "Die ausgewählte Datei heißt nicht 'custom_formats.json'." & vbCrLf & vbCrLf &
                "Trotzdem verwenden?",
                "Hinweis",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question
            ) <> DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            My.Settings.custom_formats_json_path = chosenFile
            My.Settings.Save()

            Label_custom_formats_json_path_info.Text = chosenFile

            ' Reloads the editor from the new path. Unsaved text in the editor is discarded, and
            ' if the file does not exist yet the editor ends up empty.
            LoadCustomFormatsJsonIntoEditor()

            MessageBox.Show("custom_formats.json-Pfad wurde gespeichert.")
        End Using
    End Sub

    ''' <summary>
    ''' Fills the editor from the stored JSON path, read as UTF-8. Clearing first means an unset or
    ''' missing path leaves an empty editor instead of text from a previous file.
    ''' </summary>
    Private Sub LoadCustomFormatsJsonIntoEditor()
        TextBox_custom_formats_json_editor.Clear()

        Dim jsonPath As String = My.Settings.custom_formats_json_path
        If String.IsNullOrWhiteSpace(jsonPath) Then Exit Sub
        If Not File.Exists(jsonPath) Then Exit Sub

        Try
            TextBox_custom_formats_json_editor.Text = File.ReadAllText(jsonPath, System.Text.Encoding.UTF8)
        Catch ex As Exception
            MessageBox.Show("custom_formats.json konnte nicht geladen werden: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the editor text unchanged as UTF-8 over the stored path. The content is not checked
    ''' as JSON here.
    ''' </summary>
    Private Sub Button_save_custom_formats_json_Click(sender As Object, e As EventArgs) Handles Button_save_custom_formats_json.Click
        Dim jsonPath As String = My.Settings.custom_formats_json_path

        If String.IsNullOrWhiteSpace(jsonPath) Then
            MessageBox.Show("Bitte zuerst eine custom_formats.json-Datei auswählen.")
            Exit Sub
        End If

        Try
            Dim dirPath As String = Path.GetDirectoryName(jsonPath)
            ' Creates a missing folder, which matters when a not-yet-existing file was chosen in
            ' the JSON chooser.
            If Not String.IsNullOrWhiteSpace(dirPath) AndAlso Not Directory.Exists(dirPath) Then
                Directory.CreateDirectory(dirPath)
            End If

            ' WriteAllText replaces the whole file; nothing of the previous content is kept.
            File.WriteAllText(jsonPath, TextBox_custom_formats_json_editor.Text, System.Text.Encoding.UTF8)
            MessageBox.Show("custom_formats.json wurde gespeichert.")
        Catch ex As Exception
            MessageBox.Show("custom_formats.json konnte nicht gespeichert werden: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Puts an example JSON into the editor without writing it to disk; Save is still needed to
    ''' store it. Inside the VB string, doubled quotes become single quotes and backslashes stay
    ''' literal, so "\\d+" in the JSON is the regex \d+. The datum_iso entry turns day.month.year
    ''' with two, two and four digits into year-month-day through the groups $3-$2-$1.
    ''' </summary>
    Private Sub Button_create_example_custom_formats_json_Click(sender As Object, e As EventArgs) Handles Button_create_example_custom_formats_json.Click
        Dim exampleJson As String =
"[
  {
    ""Name"": ""aktenzeichen_kurz"",
    ""Mode"": ""regex_match"",
    ""Pattern"": ""[A-Z0-9]{6,12}"",
    ""Replacement"": """",
    ""ToUpper"": true,
    ""Trim"": true,
    ""EmptyIfNoMatch"": true
  },
  {
    ""Name"": ""nur_zahlen"",
    ""Mode"": ""regex_match"",
    ""Pattern"": ""\\d+"",
    ""Replacement"": """",
    ""ToUpper"": false,
    ""Trim"": true,
    ""EmptyIfNoMatch"": true
  },
  {
    ""Name"": ""datum_iso"",
    ""Mode"": ""regex_replace"",
    ""Pattern"": ""(\\d{2})\\.(\\d{2})\\.(\\d{4})"",
    ""Replacement"": ""$3-$2-$1"",
    ""ToUpper"": false,
    ""Trim"": true,
    ""EmptyIfNoMatch"": false
  }
]"

        ' Short-circuit OrElse means the user is asked only when the editor holds non-blank text.
        ' A blank editor is filled straight away, and answering No keeps the current text.
        If String.IsNullOrWhiteSpace(TextBox_custom_formats_json_editor.Text.Trim()) OrElse
       MessageBox.Show(
           "Der Editor enthält bereits Text." & vbCrLf & vbCrLf &
           "Soll der Beispielinhalt eingefügt und der vorhandene Inhalt ersetzt werden?",
           "Beispielinhalt einfügen",
           MessageBoxButtons.YesNo,
           MessageBoxIcon.Question
       ) = DialogResult.Yes Then

            TextBox_custom_formats_json_editor.Text = exampleJson
        End If
    End Sub

    ''' <summary>
    ''' Sets the hover help for the choosers and the editor. The CSV tooltip names only the
    ''' semicolon layout, although the chooser also accepts the comma header layout.
    ''' </summary>
    Private Sub InitSettingsToolTips()
        ToolTip1.SetToolTip(
            btnBrowseTess,
            "Wählt den Tesseract-Ordner aus." & vbCrLf &
            "Dort sollte sich mindestens die Sprachdatei 'deu.traineddata' befinden."
        )

        ToolTip1.SetToolTip(
            Button_choose_gender_from_firstname_CSV,
            "Wählt eine CSV-Datei zur Geschlechtsableitung über Vornamen aus." & vbCrLf &
            "Format je Zeile: NAME;M oder NAME;W"
        )

        ToolTip1.SetToolTip(
            Button_choose_custom_formats_json,
            "Wählt die JSON-Datei mit benutzerdefinierten Zusatzformaten aus."
        )

        ToolTip1.SetToolTip(
            TextBox_custom_formats_json_editor,
            "Mini-Editor für benutzerdefinierte Zusatzformate." & vbCrLf &
            "Hier können Regex-basierte Formate gepflegt und gespeichert werden." & vbCrLf &
            "Wichtig: In Regex-Mustern müssen Backslashes in JSON doppelt geschrieben werden." & vbCrLf &
            "Beispiel: \\d+ statt \d+"
        )

        ToolTip1.SetToolTip(
            Button_save_custom_formats_json,
            "Speichert den aktuellen Inhalt des JSON-Editors in die ausgewählte Datei."
        )

        ToolTip1.SetToolTip(
            Button_create_example_custom_formats_json,
            "Fügt einen Beispielinhalt für custom_formats.json in den Editor ein."
        )
    End Sub

    ''' <summary>
    ''' Hands off to Form1.ReloadCustomFormats. Nothing in this form calls it after saving the JSON,
    ''' so reloading is a separate user step.
    ''' </summary>
    Private Sub Button_reload_custom_formats_json_optional_Click(sender As Object, e As EventArgs) Handles Button_reload_custom_formats_json_optional.Click
        Form1.ReloadCustomFormats()
    End Sub

    ''' <summary>
    ''' Merges entries from another list into the stored gender CSV. A stored path to an existing
    ''' file is required first, and the work itself is delegated to
    ''' GenderImportHelper.ImportGenderDataIntoCurrentList with the target path first and the source
    ''' file second.
    ''' </summary>
    Private Sub import_more_genderfiles()
        Dim currentTargetList As String = My.Settings.firstname_gender_csv

        If String.IsNullOrWhiteSpace(currentTargetList) OrElse Not IO.File.Exists(currentTargetList) Then
            MessageBox.Show(
                        "Bitte zuerst eine gültige bestehende Vornamen-Genderliste auswählen.",
                        "Keine Zielliste gewählt",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning
                    )
            Return
        End If

        Using dlg As New OpenFileDialog With {
            .Title = "Fremdliste mit Vornamen und Anrede auswählen",
            .Filter = "CSV-Datei (*.csv)|*.csv|Textdateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*",
            .Multiselect = False,
            .CheckFileExists = True
        }
            ' Cancelling the dialog or answering anything but Yes to the confirmation returns
            ' before the helper is called, so the target file is left alone.
            If dlg.ShowDialog() <> DialogResult.OK Then Return

            If MessageBox.Show(
                        "Die ausgewählte Fremdliste wird eingelesen und neue Einträge werden zur aktuell ausgewählten Genderliste ergänzt." & vbCrLf & vbCrLf &
                        "Vorhandene Namen werden nicht doppelt hinzugefügt." & vbCrLf & vbCrLf &
                        "Zielliste:" & vbCrLf &
                        currentTargetList,
                        "Fremdliste importieren",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question
                    ) <> DialogResult.Yes Then
                Return
            End If

            Try
                Dim result = GenderImportHelper.ImportGenderDataIntoCurrentList(
            currentTargetList,
            dlg.FileName
        )

                ' The target path does not change; the label is only refreshed with the same
                ' value.
                gender_from_firstname_CSV_path_info.Text = currentTargetList


                ' The summary reports the counts the helper returns and at most the first ten
                ' sample entries, joined one per line.
                MessageBox.Show(
            result.ImportedCount & " neue Einträge wurden hinzugefügt." & vbCrLf & vbCrLf &
            "Übersprungene fehlerhafte Zeilen: " & result.SkippedMalformedLines & vbCrLf &
            "Bereits vorhandene Namen: " & result.SkippedExistingCount & vbCrLf & vbCrLf &
            "Beispiel:" & vbCrLf & String.Join(vbCrLf, result.SampleEntries.Take(10)),
            "Import abgeschlossen",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information
        )

            Catch ex As Exception
                ' Any exception from the helper is shown to the user and ends the import. This
                ' method does not revert any changes.
                MessageBox.Show(
            "Import fehlgeschlagen:" & vbCrLf & ex.Message,
            "Fehler",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error
        )
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Double-clicking the CSV label asks how to open the stored file. Yes opens it with its
    ''' shell-associated program, No starts Explorer with /select so the file is highlighted in its
    ''' folder, and Cancel does nothing.
    ''' </summary>
    Private Sub gender_from_firstname_CSV_path_info_DoubleClick(sender As Object, e As EventArgs) Handles gender_from_firstname_CSV_path_info.DoubleClick
        Dim csvPath As String = My.Settings.firstname_gender_csv

        If String.IsNullOrWhiteSpace(csvPath) OrElse Not IO.File.Exists(csvPath) Then
            MessageBox.Show(
            "Es ist keine gültige Gender-Datei ausgewählt.",
            "Datei nicht gefunden",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning
        )
            Exit Sub
        End If

        ' The check above runs first, so a missing or unset file produces a warning instead of
        ' this prompt.
        Dim answer As DialogResult = MessageBox.Show(
        "Die Gender-Datei (Anrede Ermittlung aus Vornamen) direkt öffnen?" & vbCrLf & vbCrLf &
        "Ja = Datei öffnen" & vbCrLf &
        "Nein = Ordner im Explorer öffnen" & vbCrLf &
        "Abbrechen = nichts tun",
        "Gender-Datei öffnen",
        MessageBoxButtons.YesNoCancel,
        MessageBoxIcon.Question
    )

        If answer = DialogResult.Yes Then
            Process.Start(New ProcessStartInfo() With {
            .FileName = csvPath,
            .UseShellExecute = True
        })
        ElseIf answer = DialogResult.No Then
            Process.Start(New ProcessStartInfo() With {
            .FileName = "explorer.exe",
            .Arguments = "/select,""" & csvPath & """",
            .UseShellExecute = True
        })
        End If
    End Sub

    ''' <summary>
    ''' Opens the stored Tesseract folder through the shell. A missing folder only produces a
    ''' warning, and a failure while starting the process is caught and shown.
    ''' </summary>
    Private Sub Label_tesseract_path_info_DoubleClick(sender As Object, e As EventArgs) Handles Label_tesseract_path_info.DoubleClick
        Dim tessPath As String = My.Settings.TesseractPath

        If String.IsNullOrWhiteSpace(tessPath) OrElse Not IO.Directory.Exists(tessPath) Then
            MessageBox.Show(
            "Der gespeicherte Tesseract-Ordner ist nicht vorhanden.",
            "Ordner nicht gefunden",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning
        )
            Exit Sub
        End If

        Try
            Process.Start(New ProcessStartInfo() With {
            .FileName = tessPath,
            .UseShellExecute = True
        })
        Catch ex As Exception
            MessageBox.Show(
            "Ordner konnte nicht geöffnet werden:" & vbCrLf & ex.Message,
            "Fehler",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error
        )
        End Try
    End Sub

    ''' <summary>
    ''' Button entry point for the gender list import; all checks and prompts live in
    ''' import_more_genderfiles.
    ''' </summary>
    Private Sub btn_import_gender_data2CurrentList_Click(sender As Object, e As EventArgs) Handles btn_import_gender_data2CurrentList.Click
        import_more_genderfiles()
    End Sub
End Class
