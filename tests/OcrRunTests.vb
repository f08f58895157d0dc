''' <summary>
''' Runs the whole recognition from the Start button over folders of generated page images. It
''' checks the results grid, the run's log and result files, the saved field crops, cancelling, the
''' refusal of a data folder without German data, and the free licence's ten-file limit. Each test
''' points Settings.TesseractPath at the test data, or, in the first test, lets the window find it
''' beside the program.
''' </summary>
Public Class OcrRunTests

    <Fact>
    Public Sub Recognition_reads_the_fields_of_each_page_into_grid_log_and_result_file()
        ' German data alone beside the program is found at start, under a Windows path.
        Dim besideProgram = Path.Combine(Application.StartupPath, "tessdata")
        Directory.CreateDirectory(besideProgram)
        File.Copy(Path.Combine(TessDataFolder(), "deu.traineddata"), Path.Combine(besideProgram, "deu.traineddata"), True)
        Try
            Using form = StartMainWindow()
                ' The found folder is stored as a Windows path with a backslash, which the engine
                ' still accepts.
                Assert.Equal(Application.StartupPath & "\tessdata", Settings.TesseractPath)
                ' Each argument becomes one page image with that text. Here the extra spaces in
                ' the plate are collapsed to "M AB 1234" in the result.
                Dim folder = FolderWithPages("M   AB   1234")
                ' The box holds the file that "Exportieren nach..." chose; crops go beside it.
                Dim exportFile = Path.Combine(NewTempFolder(), "export.csv")
                File.WriteAllText(exportFile, "")
                form.txtFolder.Text = folder
                form.txtCSV_export_Folder.Text = exportFile
                form.chkSmartOcrRetry.Checked = True
                form.chkSaveFieldImages.Checked = True
                ' This menu item makes the __RowId column visible. The file name column stays
                ' hidden.
                form.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.PerformClick()

                Dim shown = AnswerDialogs(Sub() form.btnStart.PerformClick(), DialogResult.OK)

                Assert.Equal({"Erkennung abgeschlossen: 1 Einträge"}, shown)
                Dim row = CType(GetPrivate(form, "resultsTable"), DataTable).Rows(0).ItemArray
                Assert.Equal(New Object() {"1", "seite0.png", Path.Combine(folder, "seite0.png"), "AB12345670", "M AB 1234", "Anna", "Schmidt", ""}, row)
                Assert.True(form.DataGridView1.Columns("__RowId").Visible)
                Assert.False(form.DataGridView1.Columns("__FileName").Visible)
                ' A header line plus the one recognized row.
                Assert.Equal(2, File.ReadAllLines(RuntimeDataFile("last_run_results.csv")).Length)
                Dim log = File.ReadAllText(RuntimeDataFile("last_run_log.txt"))
                Assert.Contains("SmartOCR Final | Feld='Kennzeichen'", log)
                Assert.Contains("Verarbeitung abgeschlossen", log)
                Assert.Contains("SmartOCR Final | Feld='Kennzeichen'", form.txtLog.Text)
                ' Crops go into _feldausschnitte/<page name> beside the export file, named by
                ' field order, field name and crop kind.
                Assert.Equal({"01__Verwendungszweck__case.png", "02__Kennzeichen__plate.png"},
                             Directory.GetFiles(Path.Combine(Path.GetDirectoryName(exportFile), "_feldausschnitte", "seite0")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
                Assert.NotNull(CType(GetPrivate(form, "previewBoxes"), Dictionary(Of String, PictureBox))("Kennzeichen").Image)
            End Using
        Finally
            ' The copied data is removed so that later tests do not find German data beside the
            ' program.
            Directory.Delete(besideProgram, True)
        End Try
    End Sub

    <Fact>
    Public Sub A_running_recognition_can_be_cancelled()
        Using form = StartMainWindow()
            Settings.TesseractPath = TessDataFolder()
            form.txtFolder.Text = FolderWithPages("M AB 1", "M AB 2", "M AB 3")

            Dim shown = AnswerDialogs(Sub()
                                          form.btnStart.PerformClick()
                                          ' Cancel is pressed right after Start. Yes confirms the
                                          ' cancel, and OK closes the message that the run was
                                          ' cancelled.
                                          form.btnCancelScan.PerformClick()
                                      End Sub, DialogResult.Yes, DialogResult.OK)

            Assert.Equal("Die Verarbeitung wurde abgebrochen.", shown(1))
            Assert.True(form.btnStart.Enabled)
            Assert.Contains("Abbruch angefordert", File.ReadAllText(RuntimeDataFile("last_run_log.txt")))
            ' Fewer than four lines (header plus three pages) show that not every page was
            ' processed.
            Assert.True(File.ReadAllLines(RuntimeDataFile("last_run_results.csv")).Length < 4)
        End Using
    End Sub

    <Fact>
    Public Sub Recognition_refuses_a_tesseract_folder_without_german_data()
        Using form = StartMainWindow()
            form.txtFolder.Text = FolderWithPages("M AB 1")
            Settings.TesseractPath = NewTempFolder()

            Dim shown = AnswerDialogs(Sub() form.btnStart.PerformClick())

            Assert.Equal({"Im Tesseract-Pfad wurde keine deu.traineddata gefunden"}, shown)
            ' No log file means the run stopped before processing began.
            Assert.False(File.Exists(RuntimeDataFile("last_run_log.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub The_free_licence_reads_at_most_ten_files()
        Using form = StartMainWindow()
            Settings.TesseractPath = TessDataFolder()
            ' Eleven blank pages. The first OK acknowledges the limit notice, and only ten entries
            ' follow.
            form.txtFolder.Text = FolderWithPages(Enumerable.Repeat("", 11).ToArray())

            Dim shown = AnswerDialogs(Sub() form.btnStart.PerformClick(), DialogResult.OK, DialogResult.OK)

            Assert.Equal({"In Ihrer aktuellen Lizenz werden maximal 10 Dateien verarbeitet.", "Erkennung abgeschlossen: 10 Einträge"}, shown)
        End Using
    End Sub

End Class
