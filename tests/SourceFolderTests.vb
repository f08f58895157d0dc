''' <summary>
''' Checks that the folder box counts supported files, reports a missing folder, takes a folder
''' picked through the browse dialog and opens the folder without any modal dialog.
''' </summary>
Public Class SourceFolderTests

    <Fact>
    Public Sub Source_folder_counts_supported_files_and_is_chosen_or_opened()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            Directory.CreateDirectory(Path.Combine(folder, "unter"))
            ' Three files sit at the top level and d.png sits in the subfolder, so the count rises
            ' by one once subfolders are included.
            For Each name In {"a.PDF", "b.jpg", "c.txt", Path.Combine("unter", "d.png")}
                File.WriteAllText(Path.Combine(folder, name), "")
            Next

            ' Only the text changes here, with no browse step, yet the label and the Explorer
            ' button must follow it.
            form.txtFolder.Text = Path.Combine(folder, "fehlt")
            Assert.Equal(("Ordner nicht gefunden", False), (form.lblFolderInfo.Text, form.btnOpenFolderInExplorer.Enabled))

            ' ChooseFolder sets SelectedPath on the FolderBrowserDialog behind the modal form that
            ' AnswerDialogs finds.
            AnswerDialogs(Sub() form.btnBrowseFolder.PerformClick(), ChooseFolder(folder))
            Assert.Equal(folder, form.txtFolder.Text)
            Assert.Equal("2 unterstützte Dateien gefunden", form.lblFolderInfo.Text)
            form.chkIncludeSubfolders.Checked = True
            Assert.Equal("3 unterstützte Dateien gefunden (inkl. Unterordner)", form.lblFolderInfo.Text)

            Assert.Empty(AnswerDialogs(Sub() form.btnOpenFolderInExplorer.PerformClick()))
        End Using
    End Sub

End Class
