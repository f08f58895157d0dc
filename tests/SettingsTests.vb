''' <summary>
''' Tests the program settings window against the shared Settings. A Tesseract folder is stored only
''' when it holds German language data. A first-name gender list can be chosen, extended by
''' importing another CSV, and then used by the main window's gender guess. Custom formats written
''' from the example JSON only reach the main window after an explicit reload.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub Tesseract_folder_is_stored_only_with_german_data()
        Using form = StartMainWindow(), settingsForm As New program_settings()
            settingsForm.Show()
            Dim empty = NewTempFolder()

            ' Index 0 is the folder dialog, so index 1 is the refusal message.
            Assert.Equal("Im gewählten Ordner wurde keine deu.traineddata gefunden.",
                         AnswerDialogs(Sub() settingsForm.btnBrowseTess.PerformClick(), ChooseFolder(empty), DialogResult.OK)(1))
            ' A refused folder leaves the stored path empty.
            Assert.Equal("", Settings.TesseractPath)

            AnswerDialogs(Sub() settingsForm.btnBrowseTess.PerformClick(), ChooseFolder(TessDataFolder()), DialogResult.OK)
            Assert.Equal(TessDataFolder(), Settings.TesseractPath)
            Assert.Equal(TessDataFolder(), settingsForm.Label_tesseract_path_info.Text)
        End Using
    End Sub

    <Fact>
    Public Sub First_name_list_is_checked_imported_and_used_by_gender_guess()
        Using form = StartMainWindow(), settingsForm As New program_settings()
            settingsForm.Show()
            settingsForm.TabControl1.SelectedTab = settingsForm.TabPage2
            Dim folder = NewTempFolder()
            Dim list = Path.Combine(folder, "namen.csv")
            ' A header separated by "|" is flagged as unsupported, but the file is still stored
            ' after the warning.
            File.WriteAllLines(list, {"Name|Geschlecht", "ANNA;W"})
            Dim foreign = Path.Combine(folder, "fremd.csv")
            ' Peter's salutation "Herr Dr." gives M, and Kim's F in the third column gives W. Anna
            ' is skipped because ANNA already exists, and "xyz" is not recognised.
            File.WriteAllLines(foreign, {"Vorname,Anrede", "Anna,Frau", "Peter,Herr Dr.", "Kim,,F", "Lee,xyz"})

            Dim shown = AnswerDialogs(Sub() settingsForm.Button_choose_gender_from_firstname_CSV.PerformClick(),
                                      ChooseFiles(list), DialogResult.Yes, DialogResult.OK, DialogResult.OK)
            Assert.StartsWith("Die Datei scheint kein unterstütztes CSV-Format", shown(2))
            Assert.Equal("Vornamen-CSV wurde gespeichert.", shown(3))
            Assert.Equal(list, Settings.firstname_gender_csv)

            shown = AnswerDialogs(Sub() settingsForm.btn_import_gender_data2CurrentList.PerformClick(),
                                  ChooseFiles(foreign), DialogResult.Yes, DialogResult.OK)
            Assert.StartsWith("2 neue Einträge wurden hinzugefügt.", shown(2))
            ' New names are appended in upper case as NAME;M or NAME;W after the existing lines.
            Assert.Equal({"Name|Geschlecht", "ANNA;W", "PETER;M", "KIM;W"}, File.ReadAllLines(list))

            ' The map is reloaded from the updated file before guessing.
            genderdetection.LoadFirstNameGenderMap()
            Assert.Equal("M", CallPrivate(form, "PostProcess", "Herr Peter Meier", "gender_guess"))
        End Using
    End Sub

    <Fact>
    Public Sub Custom_formats_are_written_and_reloaded_into_the_main_window()
        Using form = StartMainWindow(), settingsForm As New program_settings()
            settingsForm.Show()
            settingsForm.TabControl1.SelectedTab = settingsForm.TabPage2
            Dim json = Path.Combine(NewTempFolder(), "custom_formats.json")

            AnswerDialogs(Sub() settingsForm.Button_choose_custom_formats_json.PerformClick(), ChooseFiles(json), DialogResult.OK)
            settingsForm.Button_create_example_custom_formats_json.PerformClick()
            AnswerDialogs(Sub() settingsForm.Button_save_custom_formats_json.PerformClick(), DialogResult.OK)
            ' Before the reload, the main window does not know "nur_zahlen" and returns the text
            ' unchanged.
            Assert.Equal("Az 2024", CallPrivate(form, "PostProcess", "Az 2024", "nur_zahlen"))

            settingsForm.Button_reload_custom_formats_json_optional.PerformClick()

            Assert.Equal(json, Settings.custom_formats_json_path)
            ' After the reload, "nur_zahlen" keeps only the digits and "datum_iso" turns
            ' 05.03.2024 into 2024-03-05.
            Assert.Equal("2024", CallPrivate(form, "PostProcess", "Az 2024", "nur_zahlen"))
            Assert.Equal("2024-03-05", CallPrivate(form, "PostProcess", "05.03.2024", "datum_iso"))
        End Using
    End Sub

End Class
