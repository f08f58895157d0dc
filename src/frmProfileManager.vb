' Manages named profiles, each stored as one JSON file in a Profiles folder beside the executable,
' with the profile name being the file name without extension. Every action reads the name from
' the combo box text, maps it to a path in profilesFolder, checks that the file exists, and then
' copies, moves or deletes whole files; the JSON content is never parsed. After changing the
' folder, handlers call RefreshProfilesList first and only then set the combo text and
' SelectedProfileName to the affected name, because the refresh rebuilds the items and may
' overwrite the text with the old SelectedProfileName. The load button closes the form with OK and
' SelectedProfileName set; the close button closes it with Cancel.
Imports System.IO

Public Class frmProfileManager

    ''' <summary>
    ''' Every profile path in this form is built as profilesFolder plus name plus ".json", so a
    ''' profile name maps to exactly one file here.
    ''' </summary>
    Private ReadOnly profilesFolder As String = Path.Combine(Application.StartupPath, "Profiles")

    ''' <summary>
    ''' Set before showing the form to preselect a profile, and updated by load, save-as, import,
    ''' new, rename and delete. It defaults to the protected profile "profil1".
    ''' </summary>
    Public Property SelectedProfileName As String = "profil1"

    ''' <summary>
    ''' The refresh must run before the text is set, because it clears the items. The name is then
    ''' written into the text even if no matching file exists, in which case later actions report
    ''' the file as missing.
    ''' </summary>
    Private Sub frmProfileManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshProfilesList()

        If Not String.IsNullOrWhiteSpace(SelectedProfileName) Then
            cmbProfiles.Text = SelectedProfileName
        End If

        InitToolTips()
    End Sub

    ''' <summary>
    ''' Rebuilds the combo items from the *.json files in profilesFolder and picks which name to
    ''' show. Handlers that change files call it and then overwrite the text with the new name.
    ''' </summary>
    Private Sub RefreshProfilesList()
        ' Creates the folder on demand, so an empty or deleted folder yields an empty list rather
        ' than an exception from GetFiles.
        If Not Directory.Exists(profilesFolder) Then
            Directory.CreateDirectory(profilesFolder)
        End If

        cmbProfiles.Items.Clear()

        Dim profileFiles = Directory.GetFiles(profilesFolder, "*.json")

        For Each filePath In profileFiles
            cmbProfiles.Items.Add(Path.GetFileNameWithoutExtension(filePath))
        Next

        If cmbProfiles.Items.Count > 0 Then
            ' Items.Contains compares strings case-sensitively, so a SelectedProfileName of
            ' "Profil1" does not match a file named "profil1.json" and falls through to the next
            ' branch.
            If Not String.IsNullOrWhiteSpace(SelectedProfileName) AndAlso cmbProfiles.Items.Contains(SelectedProfileName) Then
                cmbProfiles.Text = SelectedProfileName
            ElseIf String.IsNullOrWhiteSpace(cmbProfiles.Text) Then
                cmbProfiles.SelectedIndex = 0
            End If
        Else
            ' With no profile files, the stale text is cleared so no handler acts on a name
            ' without a file.
            cmbProfiles.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Only confirms that the file exists and hands the name back through SelectedProfileName; the
    ''' file is not read here.
    ''' </summary>
    Private Sub btnLoadProfile_Click(sender As Object, e As EventArgs) Handles btnLoadProfile.Click
        Dim profileName = cmbProfiles.Text.Trim()

        If String.IsNullOrWhiteSpace(profileName) Then
            MessageBox.Show("Bitte zuerst ein Profil auswählen.", "Profil laden", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim filePath = Path.Combine(profilesFolder, profileName & ".json")

        If Not File.Exists(filePath) Then
            MessageBox.Show("Die Profildatei wurde nicht gefunden:" & vbCrLf & vbCrLf & filePath, "Profil laden", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        SelectedProfileName = profileName
        ' Setting DialogResult is what the caller sees as a successful choice; btnClose uses
        ' Cancel instead.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Duplicates the selected profile under a new name, asking before it overwrites an existing
    ''' profile.
    ''' </summary>
    Private Sub btnSaveProfileAs_Click(sender As Object, e As EventArgs) Handles btnSaveProfileAs.Click
        Dim sourceProfileName = cmbProfiles.Text.Trim()

        If String.IsNullOrWhiteSpace(sourceProfileName) Then
            MessageBox.Show("Bitte zuerst ein vorhandenes Profil auswählen, das gespeichert werden soll.", "Profil speichern", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim sourcePath = Path.Combine(profilesFolder, sourceProfileName & ".json")

        If Not File.Exists(sourcePath) Then
            MessageBox.Show("Die Ausgangs-Profildatei wurde nicht gefunden:" & vbCrLf & vbCrLf & sourcePath, "Profil speichern", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' InputBox returns an empty string when cancelled, which the Trim and the following check
        ' turn into an early return. For "profil1" the suggested name is "profil1_kopie".
        Dim newProfileName = InputBox("Bitte neuen Namen für die Voreinstellung eingeben:", "Voreinstellung speichern unter", sourceProfileName & "_kopie").Trim()
        If String.IsNullOrWhiteSpace(newProfileName) Then Return

        Dim targetPath = Path.Combine(profilesFolder, newProfileName & ".json")

        ' An existing target is overwritten only after an explicit Yes, which is why the copy
        ' below may pass True for overwrite.
        If File.Exists(targetPath) Then
            Dim result = MessageBox.Show("Ein Profil mit diesem Namen existiert bereits." & vbCrLf & vbCrLf & "Soll es überschrieben werden?", "Profil speichern", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result <> DialogResult.Yes Then Return
        End If

        Try
            File.Copy(sourcePath, targetPath, True)

            ' After the refresh the text may still show the source name, so the new name is set
            ' afterwards to select the copy.
            RefreshProfilesList()
            cmbProfiles.Text = newProfileName
            SelectedProfileName = newProfileName

            MessageBox.Show("Profil erfolgreich gespeichert als:" & vbCrLf & vbCrLf & newProfileName, "Profil speichern", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Profil konnte nicht gespeichert werden:" & vbCrLf & vbCrLf & ex.Message, "Profil speichern", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected profile's file to a location the user picks, proposing the profile name
    ''' as the file name.
    ''' </summary>
    Private Sub ExportCurrentProfile()
        Dim profileName = cmbProfiles.Text.Trim()

        If String.IsNullOrWhiteSpace(profileName) Then
            MessageBox.Show("Bitte zuerst ein Profil auswählen.", "Profil exportieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim sourceFile = Path.Combine(profilesFolder, profileName & ".json")

        If Not File.Exists(sourceFile) Then
            MessageBox.Show("Die Profildatei wurde nicht gefunden:" & vbCrLf & vbCrLf & sourceFile, "Profil exportieren", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Using sfd As New SaveFileDialog()
            sfd.Title = "Profil exportieren"
            sfd.Filter = "JSON-Datei (*.json)|*.json|Alle Dateien (*.*)|*.*"
            sfd.DefaultExt = "json"
            sfd.FileName = profileName & ".json"
            sfd.AddExtension = True
            ' The dialog itself asks before replacing an existing file, so the copy below passes
            ' True for overwrite.
            sfd.OverwritePrompt = True

            If sfd.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                File.Copy(sourceFile, sfd.FileName, True)
                MessageBox.Show("Profil erfolgreich exportiert:" & vbCrLf & vbCrLf & sfd.FileName, "Profil exportieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("Profil konnte nicht exportiert werden:" & vbCrLf & vbCrLf & ex.Message, "Profil exportieren", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Copies one chosen file into profilesFolder under its base name, always with a .json
    ''' extension, and makes it the selected profile.
    ''' </summary>
    Private Sub ImportProfile()
        Using ofd As New OpenFileDialog()
            ofd.Title = "Profil importieren"
            ofd.Filter = "JSON-Datei (*.json)|*.json|Alle Dateien (*.*)|*.*"
            ofd.Multiselect = False
            ofd.CheckFileExists = True

            If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                ' The folder is created again here because it may have been removed since the list
                ' was built.
                If Not Directory.Exists(profilesFolder) Then
                    Directory.CreateDirectory(profilesFolder)
                End If

                Dim sourceFile = ofd.FileName
                ' The extension is replaced, not kept. Choosing "C:\x\alt.txt" gives the target
                ' "alt.json" and the profile name "alt".
                Dim targetFile = Path.Combine(profilesFolder, Path.GetFileNameWithoutExtension(sourceFile) & ".json")

                ' Exit Sub inside Try and Using still disposes the dialog before leaving.
                If File.Exists(targetFile) Then
                    Dim result = MessageBox.Show("Ein Profil mit diesem Namen existiert bereits." & vbCrLf & vbCrLf & "Soll es überschrieben werden?", "Profil importieren", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result <> DialogResult.Yes Then Exit Sub
                End If

                File.Copy(sourceFile, targetFile, True)
                RefreshProfilesList()

                Dim importedName = Path.GetFileNameWithoutExtension(targetFile)
                cmbProfiles.Text = importedName
                SelectedProfileName = importedName

                MessageBox.Show("Profil erfolgreich importiert:" & vbCrLf & vbCrLf & importedName, "Profil importieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("Profil konnte nicht importiert werden:" & vbCrLf & vbCrLf & ex.Message, "Profil importieren", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Copies every profile file into a chosen folder, keeping file names and silently replacing
    ''' files of the same name there.
    ''' </summary>
    Private Sub ExportAllProfiles()
        If Not Directory.Exists(profilesFolder) Then
            MessageBox.Show("Es wurden keine Profile gefunden.", "Alle Profile exportieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The file list is taken before the folder dialog opens, so files added while it is open
        ' are not exported.
        Dim profileFiles = Directory.GetFiles(profilesFolder, "*.json")

        If profileFiles.Length = 0 Then
            MessageBox.Show("Es wurden keine Profile gefunden.", "Alle Profile exportieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Using fbd As New FolderBrowserDialog()
            fbd.Description = "Zielordner für den Profilexport auswählen"

            If fbd.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                ' If one copy fails, the files already copied stay in the target folder, the rest
                ' are skipped and only the error message is shown.
                For Each profilePath In profileFiles
                    Dim targetPath = Path.Combine(fbd.SelectedPath, Path.GetFileName(profilePath))
                    File.Copy(profilePath, targetPath, True)
                Next

                MessageBox.Show("Alle Profile wurden erfolgreich exportiert.", "Alle Profile exportieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("Profile konnten nicht exportiert werden:" & vbCrLf & vbCrLf & ex.Message, "Alle Profile exportieren", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Imports several files at once. Unlike ImportProfile it overwrites existing profiles without
    ''' asking, and it leaves the current selection unchanged.
    ''' </summary>
    Private Sub ImportMultipleProfiles()
        Using ofd As New OpenFileDialog()
            ofd.Title = "Profile importieren"
            ofd.Filter = "JSON-Datei (*.json)|*.json|Alle Dateien (*.*)|*.*"
            ofd.Multiselect = True
            ofd.CheckFileExists = True

            If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                If Not Directory.Exists(profilesFolder) Then
                    Directory.CreateDirectory(profilesFolder)
                End If

                For Each sourceFile In ofd.FileNames
                    ' Two selected files with the same base name, such as "a.json" and "a.txt",
                    ' map to the same target, and the later one in FileNames overwrites the
                    ' earlier one.
                    Dim targetFile = Path.Combine(profilesFolder, Path.GetFileNameWithoutExtension(sourceFile) & ".json")
                    File.Copy(sourceFile, targetFile, True)
                Next

                ' This refresh is skipped when a copy throws, so a partial import is only shown in
                ' the list after a later refresh.
                RefreshProfilesList()

                MessageBox.Show("Die ausgewählten Profile wurden importiert.", "Profile importieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("Profile konnten nicht importiert werden:" & vbCrLf & vbCrLf & ex.Message, "Profile importieren", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Deletes the selected profile file after confirmation, then selects the first remaining
    ''' profile.
    ''' </summary>
    Private Sub btnDeleteProfile_Click(sender As Object, e As EventArgs) Handles btnDeleteProfile.Click
        Dim profileName = cmbProfiles.Text.Trim()

        If String.IsNullOrWhiteSpace(profileName) Then
            MessageBox.Show("Bitte zuerst ein Profil auswählen.", "Profil löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' "profil1" is protected in any letter case, for example "PROFIL1" as well.
        If String.Equals(profileName, "profil1", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("Das Standardprofil 'profil1' kann nicht gelöscht werden.", "Profil löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim result = MessageBox.Show("Soll das Profil '" & profileName & "' wirklich gelöscht werden?", "Profil löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If result <> DialogResult.Yes Then Exit Sub

        Try
            Dim filePath = Path.Combine(profilesFolder, profileName & ".json")

            If Not File.Exists(filePath) Then
                MessageBox.Show("Die Profildatei wurde nicht gefunden:" & vbCrLf & vbCrLf & filePath, "Profil löschen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            File.Delete(filePath)
            ' After the refresh the text still holds the deleted name unless SelectedProfileName
            ' matched an item, so the selection is set explicitly below.
            RefreshProfilesList()

            If cmbProfiles.Items.Count > 0 Then
                cmbProfiles.SelectedIndex = 0
                SelectedProfileName = cmbProfiles.Text.Trim()
            Else
                ' With no files left, the name falls back to "profil1" even though no such file
                ' exists, so loading it reports a missing file until one is created or imported.
                cmbProfiles.Text = "profil1"
                SelectedProfileName = "profil1"
            End If

            MessageBox.Show("Profil erfolgreich gelöscht: " & profileName, "Profil löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Profil konnte nicht gelöscht werden:" & vbCrLf & vbCrLf & ex.Message, "Profil löschen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The four import and export buttons each delegate to a private method that holds the actual
    ''' steps.
    ''' </summary>
    Private Sub btnExportProfile_Click(sender As Object, e As EventArgs) Handles btnExportProfile.Click
        ExportCurrentProfile()
    End Sub

    Private Sub btnImportProfile_Click(sender As Object, e As EventArgs) Handles btnImportProfile.Click
        ImportProfile()
    End Sub

    Private Sub btnExportAllProfiles_Click(sender As Object, e As EventArgs) Handles btnExportAllProfiles.Click
        ExportAllProfiles()
    End Sub

    Private Sub btnImportMultipleProfiles_Click(sender As Object, e As EventArgs) Handles btnImportMultipleProfiles.Click
        ImportMultipleProfiles()
    End Sub

    ''' <summary>
    ''' Closing here leaves SelectedProfileName as it is; the caller tells a cancelled dialog apart
    ''' by the Cancel result.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called once from Load to attach help texts to the nine action buttons through ToolTip1.
    ''' </summary>
    Private Sub InitToolTips()
        ToolTip1.SetToolTip(btnLoadProfile, "Übernimmt die ausgewählte Voreinstellung in das Hauptfenster.")
        ToolTip1.SetToolTip(btnSaveProfileAs, "Speichert das ausgewählte Profil unter einem neuen Namen.")
        ToolTip1.SetToolTip(btnDeleteProfile, "Löscht das aktuell ausgewählte Profil dauerhaft." & vbCrLf & "Das Standardprofil 'profil1' bleibt geschützt.")
        ToolTip1.SetToolTip(btnExportProfile, "Exportiert das aktuell ausgewählte Profil als JSON-Datei.")
        ToolTip1.SetToolTip(btnImportProfile, "Importiert ein einzelnes Profil aus einer JSON-Datei.")
        ToolTip1.SetToolTip(btnExportAllProfiles, "Exportiert alle vorhandenen Profile in einen gewählten Ordner.")
        ToolTip1.SetToolTip(btnImportMultipleProfiles, "Importiert mehrere Profil-Dateien auf einmal.")
        ToolTip1.SetToolTip(btnNewProfile, "Erstellt ein neues Profil auf Basis der aktuell ausgewählten Voreinstellung.")
        ToolTip1.SetToolTip(btnRenameProfile, "Benennt das aktuell ausgewählte Profil um." & vbCrLf & "Der Inhalt bleibt unverändert.")
    End Sub

    ''' <summary>
    ''' Like save-as it copies the selected profile under a new name, but it refuses an existing
    ''' name instead of offering to overwrite it.
    ''' </summary>
    Private Sub btnNewProfile_Click(sender As Object, e As EventArgs) Handles btnNewProfile.Click
        Dim sourceProfileName = cmbProfiles.Text.Trim()

        If String.IsNullOrWhiteSpace(sourceProfileName) Then
            MessageBox.Show("Bitte zuerst ein vorhandenes Profil auswählen, das als Vorlage dienen soll.", "Neues Profil", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim sourcePath = Path.Combine(profilesFolder, sourceProfileName & ".json")

        If Not File.Exists(sourcePath) Then
            MessageBox.Show("Die Vorlagen-Profildatei wurde nicht gefunden:" & vbCrLf & vbCrLf & sourcePath, "Neues Profil", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' For a source named "profil1" the suggested name is "profil1_neu"; cancelling the box
        ' yields an empty string and exits.
        Dim newProfileName = InputBox("Bitte Namen für das neue Profil eingeben:", "Neues Profil anlegen", sourceProfileName & "_neu").Trim()
        If String.IsNullOrWhiteSpace(newProfileName) Then Exit Sub

        Dim targetPath = Path.Combine(profilesFolder, newProfileName & ".json")

        If File.Exists(targetPath) Then
            MessageBox.Show("Ein Profil mit diesem Namen existiert bereits.", "Neues Profil", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Try
            ' Overwrite is False, so if a file with this name appears after the existence check,
            ' the copy throws and the catch reports it instead of replacing that file.
            File.Copy(sourcePath, targetPath, False)

            RefreshProfilesList()
            cmbProfiles.Text = newProfileName
            SelectedProfileName = newProfileName

            MessageBox.Show("Neues Profil erfolgreich erstellt:" & vbCrLf & vbCrLf & newProfileName, "Neues Profil", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Neues Profil konnte nicht erstellt werden:" & vbCrLf & vbCrLf & ex.Message, "Neues Profil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Renames the selected profile file in place; the content is unchanged and only the name and
    ''' path move.
    ''' </summary>
    Private Sub btnRenameProfile_Click(sender As Object, e As EventArgs) Handles btnRenameProfile.Click
        Dim oldProfileName = cmbProfiles.Text.Trim()

        If String.IsNullOrWhiteSpace(oldProfileName) Then
            MessageBox.Show("Bitte zuerst ein Profil auswählen.", "Profil umbenennen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If String.Equals(oldProfileName, "profil1", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("Das Standardprofil 'profil1' kann nicht umbenannt werden.", "Profil umbenennen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim oldPath = Path.Combine(profilesFolder, oldProfileName & ".json")

        If Not File.Exists(oldPath) Then
            MessageBox.Show("Die Profildatei wurde nicht gefunden:" & vbCrLf & vbCrLf & oldPath, "Profil umbenennen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim newProfileName = InputBox("Bitte neuen Profilnamen eingeben:", "Profil umbenennen", oldProfileName).Trim()

        If String.IsNullOrWhiteSpace(newProfileName) Then Exit Sub
        ' The comparison ignores case, so changing only the letter case, for example "Test" to
        ' "test", exits without renaming.
        If String.Equals(oldProfileName, newProfileName, StringComparison.OrdinalIgnoreCase) Then Exit Sub

        Dim newPath = Path.Combine(profilesFolder, newProfileName & ".json")

        ' File.Move does not replace an existing target, so the conflict is reported here before
        ' the move is attempted.
        If File.Exists(newPath) Then
            MessageBox.Show("Ein Profil mit diesem Namen existiert bereits.", "Profil umbenennen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Try
            ' Because the move is the last step that can fail, any exception leaves the old file
            ' untouched and the list unrefreshed.
            File.Move(oldPath, newPath)

            RefreshProfilesList()
            cmbProfiles.Text = newProfileName
            SelectedProfileName = newProfileName

            MessageBox.Show("Profil erfolgreich umbenannt:" & vbCrLf & vbCrLf & oldProfileName & " → " & newProfileName, "Profil umbenennen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Profil konnte nicht umbenannt werden:" & vbCrLf & vbCrLf & ex.Message, "Profil umbenennen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
