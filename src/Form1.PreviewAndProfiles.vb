' Shows preview tiles for enabled image-region fields and stores field layouts, the reference
' anchor and export settings as one JSON file per profile. LoadProfile fills fieldDefinitions and
' currentReferenceAnchor, and RebuildDynamicPreviewControls then creates one PictureBox per field
' in previewBoxes, keyed by field name. On a grid selection, ShowFieldPreviews offsets each
' field's rectangle by the document offset and crops it from the selected file. The rectangle
' editor works on copies and writes back only on OK, followed by renumbering, saving and a tile
' rebuild. The flags isApplyingProfileSettings and isLoadingProfileUi stop nested saves and loads
' while controls are set in code.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Text.Json
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.ComTypes
Imports Tesseract
Imports ClosedXML
Imports ClosedXML.Excel
Imports Microsoft.Web.WebView2.Core
Imports PdfiumViewer
Imports System.Text.Encodings.Web
Imports System.Text.Unicode

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces every tile with a new set built from the current fields. It must run after
    ''' fieldDefinitions changes, because ShowFieldPreviews only fills boxes already in
    ''' previewBoxes. It does nothing before previewFlow exists.
    ''' </summary>
    Private Sub RebuildDynamicPreviewControls()
        If previewFlow Is Nothing Then
            Return
        End If

        ' Layout is suspended so the flow panel arranges itself once at ResumeLayout, not once for
        ' each added tile.
        previewFlow.SuspendLayout()
        ' The old tiles are released with their images; disposing a tile disposes its label and
        ' picture box.
        For Each oldPic In previewBoxes.Values
            If oldPic.Image IsNot Nothing Then oldPic.Image.Dispose()
        Next
        ' ToList takes a snapshot because disposing a child removes it from previewFlow.Controls,
        ' which would change the collection during the loop.
        For Each oldTile In previewFlow.Controls.Cast(Of Control)().ToList()
            oldTile.Dispose()
        Next
        previewFlow.Controls.Clear()
        ' Cleared so that no name still maps to a PictureBox that was just disposed.
        previewBoxes.Clear()

        ' Fields are normalized on clones, so the filter sees normalized IsEnabled and SourceType
        ' values without changing fieldDefinitions. Only image_region fields get a tile, in
        ' ExportOrder order and then by Name.
        For Each field In GetOrderedFields().
                Select(Function(f) NormalizeField(f.Clone())).
                Where(Function(f) f.IsEnabled AndAlso String.Equals(f.SourceType, "image_region", StringComparison.OrdinalIgnoreCase))

            Dim tilePanel As New Panel()
            ' The tile fits its contents: the label covers 2 to 38 and the picture covers 40 to
            ' 110 of the 118-pixel height, and both 198-pixel children start at 4 inside the 210
            ' width.
            tilePanel.Width = 210
            tilePanel.Height = 118
            tilePanel.Margin = New Padding(6)
            tilePanel.BorderStyle = BorderStyle.None

            Dim lbl As New Label()
            lbl.AutoSize = False
            lbl.Left = 4
            lbl.Top = 2
            lbl.Width = 198
            lbl.Height = 36
            lbl.Text = field.Name & vbCrLf & "Format: " & field.FormatName
            lbl.Font = New Font("Segoe UI", 8.0F, FontStyle.Regular)

            Dim pic As New PictureBox()
            pic.Left = 4
            pic.Top = 40
            pic.Width = 198
            pic.Height = 70
            pic.BorderStyle = BorderStyle.FixedSingle
            pic.SizeMode = PictureBoxSizeMode.Zoom
            pic.BackColor = Color.White

            tilePanel.Controls.Add(lbl)
            tilePanel.Controls.Add(pic)
            previewFlow.Controls.Add(tilePanel)

            ' The key is the field name, so a second field with the same name overwrites the
            ' entry. The earlier tile then stays on screen but never receives an image.
            previewBoxes(field.Name) = pic
        Next

        previewFlow.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Loads the file once, computes one document offset from a clone of the reference anchor (or
    ''' Nothing when there is no anchor), and puts a fresh crop into each matching tile. It returns
    ''' at once when there are no tiles.
    ''' </summary>
    Private Sub ShowFieldPreviews(filePath As String)
        If previewBoxes.Count = 0 Then Return

        Using bmp = file_helpers.LoadImage(filePath)
            Dim docOffset = ComputeDocumentOffset(bmp, currentReferenceAnchor?.Clone())

            For Each field In GetOrderedFields().
                    Select(Function(f) NormalizeField(f.Clone())).
                    Where(Function(f) f.IsEnabled AndAlso String.Equals(f.SourceType, "image_region", StringComparison.OrdinalIgnoreCase))

                ' Fields added since the last rebuild have no tile yet and are skipped here.
                If Not previewBoxes.ContainsKey(field.Name) Then
                    Continue For
                End If

                Dim pic = previewBoxes(field.Name)

                ' The previous crop is disposed before it is replaced, so repeated row changes do
                ' not pile up bitmaps.
                If pic.Image IsNot Nothing Then
                    pic.Image.Dispose()
                    pic.Image = Nothing
                End If

                Dim r = ApplyOffsetToRectangle(field.ToRectangle(), docOffset)
                ' Wichtig: Die PictureBox bekommt ein unabhängiges Bitmap.
                ' So bleibt die Kachel auch nach dem Freigeben von bmp gültig.
                Using crop = file_helpers.GetCropBitmap(bmp, r)
                    pic.Image = New Bitmap(crop)
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads the hidden __FullPath column of the current row. It returns silently when the column,
    ''' the value or the file is missing. It refreshes both the field tiles and the whole-document
    ''' preview, and it is also called directly after a profile is loaded and on cell clicks.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.Cells.Count = 0 Then Return
        If Not DataGridView1.Columns.Contains("__FullPath") Then Return

        Dim fullPath As String = Convert.ToString(DataGridView1.CurrentRow.Cells("__FullPath").Value)

        If String.IsNullOrWhiteSpace(fullPath) OrElse Not File.Exists(fullPath) Then
            Return
        End If

        ShowFieldPreviews(fullPath)
        ShowDocumentPreview(fullPath)
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Clicking a cell in the row that is already current raises no SelectionChanged, so the
        ' previews are refreshed by hand here.
        DataGridView1_SelectionChanged(sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Finds a file for the editor in this order: the row's __FullPath, then __FileName joined to
    ''' the source folder, then the first PDF/JPG/PNG file in that folder. Each failure shows a
    ''' message and opens no editor.
    ''' </summary>
    Private Sub btnRectEditor_Click(sender As Object, e As EventArgs) Handles btnRectEditor.Click
        Dim selectedFilePath As String = ""
        Dim folderPath As String = txtFolder.Text.Trim()

        If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.Cells.Count > 0 Then
            If DataGridView1.Columns.Contains("__FullPath") Then
                Dim fullPath As String = Convert.ToString(DataGridView1.CurrentRow.Cells("__FullPath").Value)

                If Not String.IsNullOrWhiteSpace(fullPath) AndAlso File.Exists(fullPath) Then
                    selectedFilePath = fullPath
                End If
            End If

            ' This step is tried only when the full path did not lead to an existing file.
            If String.IsNullOrWhiteSpace(selectedFilePath) AndAlso
           DataGridView1.Columns.Contains("__FileName") AndAlso
           Not String.IsNullOrWhiteSpace(folderPath) AndAlso
           Directory.Exists(folderPath) Then

                Dim fileName As String = Convert.ToString(DataGridView1.CurrentRow.Cells("__FileName").Value)

                If Not String.IsNullOrWhiteSpace(fileName) Then
                    Dim candidatePath = Path.Combine(folderPath, fileName)

                    If File.Exists(candidatePath) Then
                        selectedFilePath = candidatePath
                    End If
                End If
            End If
        End If

        If String.IsNullOrWhiteSpace(selectedFilePath) OrElse Not File.Exists(selectedFilePath) Then

            If String.IsNullOrWhiteSpace(folderPath) Then
                MessageBox.Show(
                    "Es wurde kein Quellordner angegeben." & vbCrLf & vbCrLf &
                    "Bitte wählen Sie zuerst einen gültigen Ordner mit PDF/JPG/PNG-Dateien aus " &
                    "oder laden Sie bereits verarbeitete Daten in die Liste.",
                    "Editor kann nicht geöffnet werden",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )
                Return
            End If

            If Not Directory.Exists(folderPath) Then
                MessageBox.Show(
                    "Der angegebene Quellordner ist ungültig oder nicht erreichbar:" & vbCrLf & vbCrLf &
                    folderPath & vbCrLf & vbCrLf &
                    "Bitte prüfen Sie den Ordnerpfad.",
                    "Editor kann nicht geöffnet werden",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )
                Return
            End If

            Try
                ' FirstOrDefault gives Nothing for a folder with no supported files, and the check
                ' below reports that case.
                selectedFilePath = GetSupportedFiles(folderPath, chkIncludeSubfolders.Checked).
                FirstOrDefault()
            Catch ex As Exception
                MessageBox.Show(
                    "Beim Lesen des Quellordners ist ein Fehler aufgetreten:" & vbCrLf & vbCrLf &
                    ex.Message,
                    "Editor kann nicht geöffnet werden",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error
                )
                Return
            End Try
        End If

        ' This second check covers both an empty folder scan and a folder scan that found nothing
        ' usable.
        If String.IsNullOrWhiteSpace(selectedFilePath) OrElse Not File.Exists(selectedFilePath) Then
            MessageBox.Show(
                "Es konnte keine geeignete Quelldatei für den Editor gefunden werden." & vbCrLf & vbCrLf &
                "Erwartet werden Dateien im Format PDF, JPG oder PNG.",
                "Editor kann nicht geöffnet werden",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information
            )
            Return
        End If

        ' The editor gets a cloned field list, a cloned anchor and a new dictionary of formats, so
        ' Cancel leaves this form's state unchanged. The dictionary copy still shares the
        ' CustomFormatDefinition objects.
        Using editor As New frmRectEditor()
            editor.SelectedFilePath = selectedFilePath
            editor.FieldDefinitions = CloneFieldDefinitions(fieldDefinitions)
            editor.ReferenceAnchor = currentReferenceAnchor?.Clone()
            If customFormats IsNot Nothing Then
                editor.CustomFormats = New Dictionary(Of String, CustomFormatDefinition)(customFormats)
            Else
                editor.CustomFormats = New Dictionary(Of String, CustomFormatDefinition)()
            End If

            ' On OK the order matters: copy back, renumber, save, rebuild the tiles, then fill
            ' them. Filling before the rebuild would miss new or renamed fields.
            If editor.ShowDialog() = DialogResult.OK Then
                fieldDefinitions = CloneFieldDefinitions(editor.FieldDefinitions)
                currentReferenceAnchor = editor.ReferenceAnchor?.Clone()
                NormalizeFieldOrders()
                SaveCurrentProfile()
                RebuildDynamicPreviewControls()
                ShowFieldPreviews(selectedFilePath)
                MessageBox.Show(Me, "Felder und Koordinaten übernommen.")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' If() replaces only a Nothing text with the default, so an empty combo text is stored as
    ''' empty. MetaColumnMode is the raw index and is -1 when nothing is selected.
    ''' </summary>
    Private Function CaptureCurrentProfileExportSettings() As ProfileExportSettings
        Return New ProfileExportSettings() With {
        .ExportFormat = If(cmbExportFormat.Text, "CSV"),
        .CsvSeparator = If(cmbCsvSeparator.Text, ";"),
        .UseQuotes = chkCsvQuotes.Checked,
        .MetaColumnMode = chkExportSysColumn.SelectedIndex,
        .ExportTargetPath = txtCSV_export_Folder.Text.Trim(),
        .SaveMarkedFieldImages = chkSaveFieldImages.Checked
    }
    End Function

    ''' <summary>
    ''' While isApplyingProfileSettings is True, SaveCurrentProfileIfAllowed returns early, so the
    ''' control changes made here cannot write a half-applied profile. Finally resets the flag even
    ''' when an assignment throws.
    ''' </summary>
    Private Sub ApplyProfileExportSettings(settings As ProfileExportSettings)
        isApplyingProfileSettings = True
        Try
            ' A missing settings object (an older profile or a failed load) falls back to the
            ' application settings. The export path and the field-image checkbox keep their
            ' current values in that case.
            If settings Is Nothing Then
                If cmbExportFormat.Items.Count > 0 AndAlso My.Settings.cmbExportFormat >= 0 AndAlso My.Settings.cmbExportFormat < cmbExportFormat.Items.Count Then
                    cmbExportFormat.SelectedIndex = My.Settings.cmbExportFormat
                End If
                cmbCsvSeparator.Text = My.Settings.cmbCsvSeparator
                chkCsvQuotes.Checked = My.Settings.chkCsvQuotes
                If chkExportSysColumn.SelectedIndex < 0 AndAlso chkExportSysColumn.Items.Count > 0 Then chkExportSysColumn.SelectedIndex = 0
                Return
            End If

            ' The format is matched by item text, ignoring case. A stored format that is not in
            ' the list leaves the current selection as it is.
            Dim targetIndex As Integer = -1
            For i As Integer = 0 To cmbExportFormat.Items.Count - 1
                If String.Equals(Convert.ToString(cmbExportFormat.Items(i)), settings.ExportFormat, StringComparison.OrdinalIgnoreCase) Then
                    targetIndex = i
                    Exit For
                End If
            Next
            If targetIndex >= 0 Then cmbExportFormat.SelectedIndex = targetIndex

            cmbCsvSeparator.Text = If(settings.CsvSeparator, ";")
            chkCsvQuotes.Checked = settings.UseQuotes

            If chkExportSysColumn.Items.Count > 0 Then
                ' The stored index is clamped into range. For example, with 3 items a stored 5
                ' becomes 2 and a stored -1 becomes 0.
                chkExportSysColumn.SelectedIndex = Math.Max(0, Math.Min(chkExportSysColumn.Items.Count - 1, settings.MetaColumnMode))
            End If

            txtCSV_export_Folder.Text = If(settings.ExportTargetPath, "")
            chkSaveFieldImages.Checked = settings.SaveMarkedFieldImages

            ' Das Template bleibt bewusst global.
            lblHtmlTemplatePath.Text = My.Settings.HtmlTemplatePath
        Finally
            isApplyingProfileSettings = False
        End Try
    End Sub

    ''' <summary>
    ''' Skips saving while profile settings are being applied and while no profile name is set.
    ''' </summary>
    Private Sub SaveCurrentProfileIfAllowed()
        If isApplyingProfileSettings Then Return
        If String.IsNullOrWhiteSpace(currentProfileName) Then Return
        SaveCurrentProfile()
    End Sub

    ''' <summary>
    ''' Renumbers the live list, then normalizes clones only, so the file gets normalized fields
    ''' while fieldDefinitions keeps its own values apart from the new order. It writes indented
    ''' UTF-8 JSON to profilesFolder under "&lt;profile name&gt;.json". Errors are shown in a
    ''' message box and are not rethrown.
    ''' </summary>
    Private Sub SaveCurrentProfile()
        Try
            If Not Directory.Exists(profilesFolder) Then
                Directory.CreateDirectory(profilesFolder)
            End If

            NormalizeFieldOrders()

            Dim clonedFields = CloneFieldDefinitions(fieldDefinitions)
            For Each field In clonedFields
                NormalizeField(field)
            Next

            Dim item As New RectProfileItem() With {
            .ProfileName = currentProfileName,
            .Fields = clonedFields,
            .ReferenceAnchor = currentReferenceAnchor?.Clone(),
            .ExportSettings = CaptureCurrentProfileExportSettings()
        }

            Dim json = JsonSerializer.Serialize(item, New JsonSerializerOptions() With {.WriteIndented = True})
            File.WriteAllText(Path.Combine(profilesFolder, currentProfileName & ".json"), json, Encoding.UTF8)
        Catch ex As Exception
            MessageBox.Show("Profil konnte nicht gespeichert werden: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the last folder if it still exists. Otherwise it sets the user's Documents folder and
    ''' saves that as the new last folder. The notice appears only when an earlier folder was
    ''' recorded but is gone, not on first start.
    ''' </summary>
    Private Sub LoadSourceFolderOnStartup()
        Dim lastFolder As String = My.Settings.last_txtFolder_path

        If Not String.IsNullOrWhiteSpace(lastFolder) AndAlso Directory.Exists(lastFolder) Then
            txtFolder.Text = lastFolder
            Return
        End If

        Dim defaultFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        txtFolder.Text = defaultFolder
        My.Settings.last_txtFolder_path = defaultFolder
        My.Settings.Save()

        If Not String.IsNullOrWhiteSpace(lastFolder) AndAlso Not Directory.Exists(lastFolder) Then
            MessageBox.Show(
            "Der zuletzt verwendete Ordner wurde nicht mehr gefunden." & vbCrLf & vbCrLf &
            "Es wurde automatisch ein Standardordner gesetzt.",
            "Hinweis",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information
        )
        End If
    End Sub

    ''' <summary>
    ''' Sets currentProfileName first, so the default profile written for a missing file is saved
    ''' under the requested name. It accepts the current format (RectProfileItem with Fields) or,
    ''' failing that, a dictionary of field name to LegacyRectData.
    ''' </summary>
    Private Sub LoadProfile(profileName As String)
        currentProfileName = profileName

        If Not Directory.Exists(profilesFolder) Then
            Directory.CreateDirectory(profilesFolder)
        End If

        Dim profilePath = Path.Combine(profilesFolder, profileName & ".json")
        If Not File.Exists(profilePath) Then
            InitDefaultFields()
            SaveCurrentProfile()
            RebuildDynamicPreviewControls()
            Return
        End If

        Try
            Dim json = File.ReadAllText(profilePath, Encoding.UTF8)

            Dim item = JsonSerializer.Deserialize(Of RectProfileItem)(json)

            ' A document that deserializes with no Fields, or an empty list, is handled as the
            ' older dictionary format.
            If item IsNot Nothing AndAlso item.Fields IsNot Nothing AndAlso item.Fields.Count > 0 Then

                fieldDefinitions = CloneFieldDefinitions(item.Fields)
                For Each field In fieldDefinitions
                    NormalizeField(field)
                Next

                currentReferenceAnchor = item.ReferenceAnchor?.Clone()
                ApplyProfileExportSettings(item.ExportSettings)

            Else

                Dim legacy = JsonSerializer.Deserialize(Of Dictionary(Of String, LegacyRectData))(json)

                fieldDefinitions.Clear()

                If legacy IsNot Nothing Then
                    ' Legacy fields are numbered 1, 2, 3… in dictionary order. Each becomes an
                    ' enabled, exported image_region data field with a column named after the key
                    ' and a format guessed from that name.
                    Dim order As Integer = 1

                    For Each kvp In legacy
                        fieldDefinitions.Add(New FieldDefinition() With {
                    .Name = kvp.Key,
                    .X = kvp.Value.X,
                    .Y = kvp.Value.Y,
                    .Width = kvp.Value.Width,
                    .Height = kvp.Value.Height,
                    .FormatName = GuessLegacyFormatName(kvp.Key),
                    .SourceType = "image_region",
                    .ExportToTable = True,
                    .ExportColumnName = kvp.Key,
                    .FieldRole = "data",
                    .ExportOrder = order,
                    .SaveImageCrop = False,
                    .IsEnabled = True
                       })

                        order += 1
                    Next
                End If

                ' Legacy files carry no anchor and no export settings, so both are reset to their
                ' defaults.
                currentReferenceAnchor = Nothing
                ApplyProfileExportSettings(Nothing)
            End If

            ' Preview images are not filled here; callers such as LoadSelectedProfileFromCombo
            ' trigger that through the selection handler.
            NormalizeFieldOrders()
            RebuildDynamicPreviewControls()

        Catch ex As Exception
            ' After a failed load the defaults are used but not saved, so the unreadable profile
            ' file stays on disk unchanged.
            MessageBox.Show("Profil konnte nicht geladen werden: " & ex.Message)
            currentReferenceAnchor = Nothing
            InitDefaultFields()
            ApplyProfileExportSettings(Nothing)
            RebuildDynamicPreviewControls()
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Loads the profile named in the combo, refreshes the list, remembers the name in the settings
    ''' and refreshes the previews.
    ''' </summary>
    Private Sub LoadSelectedProfileFromCombo()
        If isLoadingProfileUi Then Return

        Dim selectedName = cmbProfiles.Text.Trim()
        If String.IsNullOrWhiteSpace(selectedName) Then
            Return
        End If

        Try
            ' Refilling the items and setting cmbProfiles.Text can raise the combo's change
            ' events. While this flag is set, any such nested call returns at once.
            isLoadingProfileUi = True

            LoadProfile(selectedName)
            ' The list is rebuilt after loading because LoadProfile may have just created a new
            ' profile file. The typed name is then put back into the combo text.
            RefreshProfilesList()
            cmbProfiles.Text = selectedName
            My.Settings.last_cmbProfiles = selectedName
            My.Settings.Save()
            DataGridView1_SelectionChanged(Me, EventArgs.Empty)

        Catch ex As Exception
            MessageBox.Show(
            "Profil konnte nicht geladen werden:" & vbCrLf & vbCrLf & ex.Message,
            "Profil laden",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error
        )
            Return
        Finally
            isLoadingProfileUi = False
        End Try
    End Sub

    ''' <summary>
    ''' Lists profile names from the *.json file names in profilesFolder. It selects the current
    ''' profile only when the combo has no selection.
    ''' </summary>
    Private Sub RefreshProfilesList()
        If Not Directory.Exists(profilesFolder) Then
            Directory.CreateDirectory(profilesFolder)
        End If

        cmbProfiles.Items.Clear()

        For Each profileFile In Directory.GetFiles(profilesFolder, "*.json")
            cmbProfiles.Items.Add(Path.GetFileNameWithoutExtension(profileFile))
        Next

        If cmbProfiles.Items.Count > 0 AndAlso cmbProfiles.SelectedIndex = -1 Then
            cmbProfiles.SelectedItem = currentProfileName
        End If
    End Sub

    ''' <summary>
    ''' Returns clones sorted by ExportOrder, then Name, so callers can change them without touching
    ''' fieldDefinitions. Example: (2,"B"), (1,"C"), (1,"A") gives A, C, B.
    ''' </summary>
    Private Function GetOrderedFields() As List(Of FieldDefinition)
        Return fieldDefinitions.
            OrderBy(Function(f) f.ExportOrder).
            ThenBy(Function(f) f.Name).
            Select(Function(f) f.Clone()).
            ToList()
    End Function

    ''' <summary>
    ''' Has no body; calling it changes nothing.
    ''' </summary>
    Private Sub AdjustTopLayout()
    End Sub

    ''' <summary>
    ''' Renumbers the fields 1..n and keeps the sort order of GetOrderedFields. Example: (5,"b"),
    ''' (5,"a"), (9,"c") becomes a=1, b=2, c=3. The list is then replaced by clones, so references
    ''' held to the old objects no longer point into fieldDefinitions.
    ''' </summary>
    Private Sub NormalizeFieldOrders()
        Dim ordered = fieldDefinitions.OrderBy(Function(f) f.ExportOrder).ThenBy(Function(f) f.Name).ToList()
        For i As Integer = 0 To ordered.Count - 1
            ordered(i).ExportOrder = i + 1
        Next
        fieldDefinitions = ordered.Select(Function(f) f.Clone()).ToList()
    End Sub

    ''' <summary>
    ''' Returns an empty list for a blank or missing folder and for any error while listing. With
    ''' subfolders included, one inaccessible subfolder makes the whole result empty.
    ''' </summary>
    Private Function GetSupportedFiles(folderPath As String, includeSubdirectories As Boolean) As List(Of String)
        If String.IsNullOrWhiteSpace(folderPath) OrElse Not Directory.Exists(folderPath) Then
            Return New List(Of String)()
        End If

        Dim searchMode As SearchOption = If(includeSubdirectories, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)

        Try
            Return Directory.GetFiles(folderPath, "*.*", searchMode).
                Where(Function(f)
                          ' Extensions are compared in lower case, so ".PDF" and ".Jpeg" also
                          ' match.
                          Dim ext As String = Path.GetExtension(f).ToLowerInvariant()
                          Return ext = ".pdf" OrElse ext = ".jpg" OrElse ext = ".jpeg" OrElse ext = ".png"
                      End Function).
                ToList()
        Catch
            Return New List(Of String)()
        End Try
    End Function

    ''' <summary>
    ''' A Nothing source gives an empty list. Otherwise each element is passed through Clone into a
    ''' new list.
    ''' </summary>
    Private Function CloneFieldDefinitions(source As List(Of FieldDefinition)) As List(Of FieldDefinition)
        If source Is Nothing Then
            Return New List(Of FieldDefinition)()
        End If

        Return source.Select(Function(f) f.Clone()).ToList()
    End Function

    ''' <summary>
    ''' Maps older field names to format names after trimming and lower-casing them. For example, "
    ''' Straße " becomes "straße" and maps to "street". Names not listed map to "text".
    ''' </summary>
    Private Function GuessLegacyFormatName(fieldName As String) As String
        Select Case fieldName.Trim().ToLowerInvariant()
            Case "kennzeichen"
                Return "plate"
            Case "verwendungszweck", "aktenzeichen"
                Return "case"
            Case "gender", "geschlecht"
                Return "gender"
            Case "strasse", "straße"
                Return "street"
            Case "plzort", "plz_ort"
                Return "zip"
            Case "gender_guess"
                Return "gender_guess"
            Case Else
                Return "text"
        End Select
    End Function

    ''' <summary>
    ''' Saves one field crop as PNG under &lt;export folder&gt;/_feldausschnitte/&lt;source name
    ''' without extension&gt;. An omitted docOffset is Point (0,0). Any error, such as a failed
    ''' folder creation or write, only skips this crop.
    ''' </summary>
    Private Sub SaveFieldCropImage(source As Bitmap, sourceFilePath As String, field As FieldDefinition, Optional docOffset As Point = Nothing)
        Try
            Dim targetFolder As String = txtCSV_export_Folder.Text.Trim()
            ' Without an export folder no crops are written. Where the box holds the export file, the
            ' crops go beside it.
            If String.IsNullOrWhiteSpace(targetFolder) Then Return
            If IO.File.Exists(targetFolder) Then targetFolder = Path.GetDirectoryName(targetFolder)

            Dim fieldImageFolder As String = Path.Combine(targetFolder, "_feldausschnitte", Path.GetFileNameWithoutExtension(sourceFilePath))
            If Not Directory.Exists(fieldImageFolder) Then Directory.CreateDirectory(fieldImageFolder)

            Dim r = ApplyOffsetToRectangle(field.ToRectangle(), docOffset)
            Using crop = file_helpers.GetCropBitmap(source, r)
                ' ":00" pads the order to two digits: 3 gives "03", while 12 and 123 stay as they
                ' are. Source files that differ only by extension, such as a.pdf and a.png, share
                ' one folder, and crops with the same name overwrite each other.
                Dim fileName As String = $"{field.ExportOrder:00}__{file_helpers.SanitizeFileName(field.Name)}__{file_helpers.SanitizeFileName(field.FormatName)}.png"
                crop.Save(Path.Combine(fieldImageFolder, fileName), Imaging.ImageFormat.Png)
            End Using
        Catch
        End Try
    End Sub

End Class
