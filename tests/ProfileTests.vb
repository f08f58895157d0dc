Imports System.Text.Json

Public Class ProfileTests

    ''' <summary>
    ''' Profiles are plain JSON files in this folder; the tests write them directly and then make
    ''' the window re-read them.
    ''' </summary>
    Private Shared ReadOnly ProfilesFolder As String = Path.Combine(Application.StartupPath, "Profiles")

    ''' <summary>
    ''' Reads the main window's private field list by reflection and returns the field names in
    ''' their current order.
    ''' </summary>
    Private Shared Function FieldNames(form As Form1) As IEnumerable(Of String)
        Return CType(GetPrivate(form, "fieldDefinitions"), List(Of FieldDefinition)).Select(Function(f) f.Name)
    End Function

    ''' <summary>
    ''' Writes a profile file, refreshes the list so the combo box knows it, then selects and loads
    ''' it.
    ''' </summary>
    <Fact>
    Public Sub Switching_the_profile_loads_its_fields_and_export_settings()
        Using form = StartMainWindow()
            Dim zwei As New RectProfileItem With {
                .ProfileName = "zwei",
                .Fields = New List(Of FieldDefinition) From {New FieldDefinition With {.Name = "Betrag", .X = 10, .Y = 20, .Width = 30, .Height = 40}},
                .ExportSettings = New ProfileExportSettings With {.ExportFormat = "json", .CsvSeparator = ",", .MetaColumnMode = 2, .ExportTargetPath = "/tmp/ziel"}
            }
            File.WriteAllText(Path.Combine(ProfilesFolder, "zwei.json"), JsonSerializer.Serialize(zwei))
            CallPrivate(form, "RefreshProfilesList")

            form.cmbProfiles.Text = "zwei"
            CallPrivate(form, "LoadSelectedProfileFromCombo")

            Assert.Equal({"Betrag"}, FieldNames(form))
            ' The stored lower-case "json" is shown as "JSON", MetaColumnMode 2 becomes combo
            ' index 2, and the chosen profile name is remembered in Settings.
            Assert.Equal("JSON", form.cmbExportFormat.Text)
            Assert.Equal(",", form.cmbCsvSeparator.Text)
            Assert.Equal(2, form.chkExportSysColumn.SelectedIndex)
            Assert.Equal("/tmp/ziel", form.txtCSV_export_Folder.Text)
            Assert.Equal("zwei", Settings.last_cmbProfiles)
        End Using
    End Sub

    ''' <summary>
    ''' The old format is a bare JSON object mapping each field name to its rectangle, with no name,
    ''' field list or export block.
    ''' </summary>
    <Fact>
    Public Sub A_profile_in_the_old_format_still_loads()
        Using form = StartMainWindow()
            File.WriteAllText(Path.Combine(ProfilesFolder, "alt.json"),
                              "{""Kennzeichen"": {""X"": 1, ""Y"": 2, ""Width"": 3, ""Height"": 4}, ""Strasse"": {""X"": 5, ""Y"": 6, ""Width"": 7, ""Height"": 8}}")

            ' LoadProfile converts the old form and keeps the field order of the file.
            CallPrivate(form, "LoadProfile", "alt")

            Dim fields = CType(GetPrivate(form, "fieldDefinitions"), List(Of FieldDefinition))
            Assert.Equal({"Kennzeichen", "Strasse"}, fields.Select(Function(f) f.Name))
            ' Format names are derived from the old field names: "Kennzeichen" gives plate and
            ' "Strasse" gives street.
            Assert.Equal({"plate", "street"}, fields.Select(Function(f) f.FormatName))
            ' The second field keeps its rectangle exactly: X 5, Y 6, Width 7, Height 8.
            Assert.Equal(New Rectangle(5, 6, 7, 8), fields(1).ToRectangle())
        End Using
    End Sub

    <Fact>
    Public Sub Profile_manager_creates_renames_deletes_and_loads_into_the_main_window()
        Using form = StartMainWindow()
            Using manager As New frmProfileManager()
                manager.Show()
                ' The manager opens on the default profile.
                Assert.Equal("profil1", manager.cmbProfiles.Text)

                ' The answers are consumed in order: an input of "neu" and an OK for the success
                ' message, then an input of "profil1" and an OK for the duplicate warning. This is
                ' why the messages sit at indexes 1 and 3.
                Dim shown = AnswerDialogs(Sub()
                                              manager.btnNewProfile.PerformClick()
                                              manager.btnNewProfile.PerformClick()
                                          End Sub, TypeInput("neu"), DialogResult.OK, TypeInput("profil1"), DialogResult.OK)
                Assert.StartsWith("Neues Profil erfolgreich erstellt", shown(1))
                Assert.Equal("Ein Profil mit diesem Namen existiert bereits.", shown(3))
                ' A new profile starts as a byte-for-byte copy of the profile that was selected.
                Assert.Equal(File.ReadAllText(Path.Combine(ProfilesFolder, "profil1.json")), File.ReadAllText(Path.Combine(ProfilesFolder, "neu.json")))

                manager.cmbProfiles.Text = "neu"
                ' Renaming removes the old file and leaves the renamed profile selected.
                AnswerDialogs(Sub() manager.btnRenameProfile.PerformClick(), TypeInput("umbenannt"), DialogResult.OK)
                Assert.False(File.Exists(Path.Combine(ProfilesFolder, "neu.json")))
                Assert.Equal("umbenannt", manager.SelectedProfileName)

                manager.cmbProfiles.Text = "profil1"
                ' The default profile cannot be deleted or renamed; each attempt only shows a
                ' message.
                Assert.Equal({"Das Standardprofil 'profil1' kann nicht gelöscht werden.", "Das Standardprofil 'profil1' kann nicht umbenannt werden."},
                             AnswerDialogs(Sub()
                                               manager.btnDeleteProfile.PerformClick()
                                               manager.btnRenameProfile.PerformClick()
                                           End Sub))
                AnswerDialogs(Sub() manager.btnSaveProfileAs.PerformClick(), TypeInput("kopie"), DialogResult.OK)
                manager.cmbProfiles.Text = "kopie"
                ' Deleting asks for confirmation (Yes) and then reports the result (OK).
                ' Afterwards only the default and the renamed profile remain on disk.
                AnswerDialogs(Sub() manager.btnDeleteProfile.PerformClick(), DialogResult.Yes, DialogResult.OK)
                Assert.Equal({"profil1.json", "umbenannt.json"}, Directory.GetFiles(ProfilesFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
            End Using

            ' Overwrites the renamed profile with a single "Betrag" field, so loading it into the
            ' main window is easy to recognise.
            File.WriteAllText(Path.Combine(ProfilesFolder, "umbenannt.json"),
                              JsonSerializer.Serialize(New RectProfileItem With {.ProfileName = "umbenannt", .Fields = New List(Of FieldDefinition) From {New FieldDefinition With {.Name = "Betrag"}}}))
            ' The manager opened from the main window is modal, so the Func drives it: it selects
            ' the profile, clicks Load and closes with OK.
            AnswerDialogs(Sub() form.btnProfileManager.PerformClick(),
                          New Func(Of Form, DialogResult)(Function(dialog)
                                                              Dim manager = CType(dialog, frmProfileManager)
                                                              manager.cmbProfiles.Text = "umbenannt"
                                                              manager.btnLoadProfile.PerformClick()
                                                              Return DialogResult.OK
                                                          End Function))

            ' Loading through the manager switches the main window's combo box and replaces its
            ' field list.
            Assert.Equal("umbenannt", form.cmbProfiles.Text)
            Assert.Equal({"Betrag"}, FieldNames(form))
        End Using
    End Sub

    <Fact>
    Public Sub Profile_manager_exports_and_imports_profiles()
        Using form = StartMainWindow()
            Dim outside = NewTempFolder()
            Using manager As New frmProfileManager()
                manager.Show()
                ' Exporting writes the selected default profile unchanged to the chosen file.
                AnswerDialogs(Sub() manager.btnExportProfile.PerformClick(), ChooseFiles(Path.Combine(outside, "einzeln.json")), DialogResult.OK)
                Assert.Equal(File.ReadAllText(Path.Combine(ProfilesFolder, "profil1.json")), File.ReadAllText(Path.Combine(outside, "einzeln.json")))

                AnswerDialogs(Sub() manager.btnImportProfile.PerformClick(), ChooseFiles(Path.Combine(outside, "einzeln.json")), DialogResult.OK)
                ' An imported profile takes its name from the file name and becomes the selected
                ' profile.
                Assert.Equal("einzeln", manager.SelectedProfileName)

                Dim allFolder = NewTempFolder()
                AnswerDialogs(Sub() manager.btnExportAllProfiles.PerformClick(), ChooseFolder(allFolder), DialogResult.OK)
                ' "Export all" writes one file per profile, named after the profile.
                Assert.Equal({"einzeln.json", "profil1.json"}, Directory.GetFiles(allFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))

                File.Copy(Path.Combine(allFolder, "einzeln.json"), Path.Combine(allFolder, "zwei.json"))
                File.Copy(Path.Combine(allFolder, "einzeln.json"), Path.Combine(allFolder, "drei.json"))
                AnswerDialogs(Sub() manager.btnImportMultipleProfiles.PerformClick(),
                              ChooseFiles(Path.Combine(allFolder, "zwei.json"), Path.Combine(allFolder, "drei.json")), DialogResult.OK)
                ' Importing several files adds one profile per file name, so two copies of the
                ' same content become two profiles.
                Assert.Equal({"drei", "einzeln", "profil1", "zwei"}, manager.cmbProfiles.Items.Cast(Of String)().OrderBy(Function(n) n))
            End Using
        End Using
    End Sub

End Class
