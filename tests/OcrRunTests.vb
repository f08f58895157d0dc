Imports System.Threading

Public Class OcrRunTests

    <Fact>
    Public Sub Recognition_reads_the_default_fields_from_a_page()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            Using page = MakePage(New Dictionary(Of Rectangle, String) From {
                {New Rectangle(1035, 500, 255, 55), "AB12345678"},
                {New Rectangle(430, 418, 250, 58), "M   AB   1234"},
                {New Rectangle(245, 1170, 430, 60), "Anna Schmidt"}})
                page.Save(Path.Combine(folder, "seite.png"), Imaging.ImageFormat.Png)
            End Using

            Dim files = CallPrivate(form, "GetSupportedFiles", folder, False)
            Dim items = CallPrivate(form, "ExpandProcessingItemsDefault", CallPrivate(form, "BuildInitialProcessingItems", files, folder))
            Dim rows = CType(CallPrivate(form, "ProcessItemsInBackground", items, TessDataFolder(), New Progress(Of ScanProgressInfo)(), CancellationToken.None), List(Of Object()))

            Assert.Single(rows)
            Assert.Equal(New Object() {1, "seite.png", Path.Combine(folder, "seite.png"), "AB12345678", "M AB 1234", "Anna", "Schmidt", ""}, rows(0))
        End Using
    End Sub

    <Fact>
    Public Sub Recognition_refuses_a_tesseract_folder_without_german_data()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            Using page = MakePage(New Dictionary(Of Rectangle, String))
                page.Save(Path.Combine(folder, "seite.png"), Imaging.ImageFormat.Png)
            End Using
            form.txtFolder.Text = folder
            Settings.TesseractPath = NewTempFolder()

            Dim shown = AnswerDialogs(Sub() form.btnStart.PerformClick())

            Assert.Equal({"Im Tesseract-Pfad wurde keine deu.traineddata gefunden"}, shown)
            Assert.False(File.Exists(Path.Combine(Application.StartupPath, "runtime_data", "last_run_log.txt")))
        End Using
    End Sub

End Class
