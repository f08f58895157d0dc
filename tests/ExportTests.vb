Imports System.Text.Json
Imports System.Xml.Linq
Imports ClosedXML.Excel

Public Class ExportTests

    ''' <summary>
    ''' Columns follow the results table: index, file name, path, Verwendungszweck, Kennzeichen,
    ''' Vorname, Nachname, Geschlecht. RowB's purpose holds a semicolon and double quotes so that
    ''' separator and quote handling show in the output.
    ''' </summary>
    Private Shared ReadOnly RowA As Object() = {1, "a.png", "/scan/a.png", "AB12345678", "M AB 1234", "Anna", "Schmidt", ""}
    Private Shared ReadOnly RowB As Object() = {2, "b.png", "/scan/b.png", "CD; ""X""", "K XY 99", "Jan", "Meier", ""}

    ''' <summary>Exports through the Export button to the folder in the export box, declining Explorer.</summary>
    Private Shared Function ExportTo(form As Form1, format As String, folder As String) As List(Of String)
        form.cmbExportFormat.Text = format
        form.txtCSV_export_Folder.Text = folder
        ' The returned list holds the texts of the dialogs that the export showed, which the tests
        ' compare against the expected messages.
        Return AnswerDialogs(Sub() form.btnExport.PerformClick(), DialogResult.No)
    End Function

    <Fact>
    Public Sub Csv_export_uses_separator_quotes_and_meta_column()
        Using form = StartMainWindow()
            LoadResults(form, RowA, RowB)
            Dim folder = NewTempFolder()
            form.cmbCsvSeparator.Text = ","
            form.chkCsvQuotes.Checked = False
            form.chkExportSysColumn.SelectedIndex = 2

            Dim shown = ExportTo(form, "CSV", folder)

            Assert.StartsWith("Export erfolgreich abgeschlossen.", shown.Single())
            ' Without quoting, fields are written raw. RowB's inner quotes stay single, and its
            ' semicolon needs no escaping under a comma separator. The empty Geschlecht leaves a
            ' trailing comma.
            Assert.Equal({"Datei,Verwendungszweck,Kennzeichen,Vorname,Nachname,Geschlecht",
                          "a.png,AB12345678,M AB 1234,Anna,Schmidt,",
                          "b.png,CD; ""X"",K XY 99,Jan,Meier,"}, File.ReadAllLines(Path.Combine(folder, "export.csv")))

            form.cmbCsvSeparator.Text = ";"
            form.chkCsvQuotes.Checked = True
            form.chkExportSysColumn.SelectedIndex = 1
            ' The second export overwrites export.csv, so element (2) is RowB's line after the
            ' header.
            ExportTo(form, "CSV", folder)
            ' With quoting on, every field, the empty one included, is wrapped in quotes, and
            ' inner quotes are doubled: CD; "X" becomes "CD; ""X""".
            Assert.Equal("""2"";""CD; """"X"""""";""K XY 99"";""Jan"";""Meier"";""""", File.ReadAllLines(Path.Combine(folder, "export.csv"))(2))
        End Using
    End Sub

    <Fact>
    Public Sub Excel_json_and_xml_exports_hold_the_selected_rows()
        Using form = StartMainWindow()
            LoadResults(form, RowA, RowB)
            form.chkExportSysColumn.SelectedIndex = 3
            form.DataGridView1.ClearSelection()
            ' Only the second row is selected, so each export holds RowB alone and the message
            ' reports that only marked rows were exported.
            form.DataGridView1.Rows(1).Selected = True
            Dim folder = NewTempFolder()

            Assert.Contains("nur markierte Zeilen", ExportTo(form, "Excel", folder).Single())
            ExportTo(form, "JSON", folder)
            ExportTo(form, "XML", folder)

            Using wb As New XLWorkbook(Path.Combine(folder, "export.xlsx"))
                Dim ws = wb.Worksheet("Export")
                Assert.Equal("Dateipfad", ws.Cell(1, 1).GetString())
                Assert.Equal("/scan/b.png", ws.Cell(2, 1).GetString())
                Assert.Equal("K XY 99", ws.Cell(2, 3).GetString())
                ' An empty third row shows that RowA was left out of the sheet.
                Assert.True(ws.Cell(3, 1).IsEmpty())
            End Using
            Dim json = JsonSerializer.Deserialize(Of List(Of Dictionary(Of String, String)))(File.ReadAllText(Path.Combine(folder, "export.json")))
            Assert.Equal("CD; ""X""", json.Single()("Verwendungszweck"))
            Assert.Equal("/scan/b.png", json.Single()("Dateipfad"))
            Dim xml = XDocument.Load(Path.Combine(folder, "export.xml"))
            Assert.Equal("Jan", xml.Root.Element("Datensatz").Element("Vorname").Value)
        End Using
        ' The chosen format comes back at the next start.
        Using form As New Form1()
            form.Show()
            ' The new window is not made by StartMainWindow, yet it shows XML, the last format
            ' exported above, so the choice is stored in settings.
            Assert.Equal("XML", form.cmbExportFormat.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Export_refuses_an_empty_grid_and_more_rows_than_the_licence_allows()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            ' Before any rows are loaded, the export stops with one message.
            Assert.Equal({"Keine Daten zum Export vorhanden."}, ExportTo(form, "CSV", folder))

            ' Eleven rows, one more than the free licence allows. The whole export is refused
            ' rather than cut to ten, and no file is written.
            LoadResults(form, Enumerable.Range(1, 11).Select(Function(i) New Object() {i, "a.png", "/scan/a.png", "", "", "", "", ""}).ToArray())
            Dim shown = ExportTo(form, "CSV", folder)

            Assert.StartsWith("Ihr aktueller Lizenztyp erlaubt maximal 10 Datensätze.", shown.Single())
            Assert.False(File.Exists(Path.Combine(folder, "export.csv")))
        End Using
    End Sub

    <Fact>
    Public Sub Html_template_is_chosen_and_used_by_the_export_button()
        Using form = StartMainWindow()
            LoadResults(form, RowA, RowB)
            Dim folder = NewTempFolder()
            ' Without a chosen template the export asks for one first. The file dialog is then
            ' answered with the template path.
            Assert.StartsWith("Bitte zuerst eine HTML-Vorlage", ExportTo(form, "HTML-Vorlage", folder).Single())

            Dim template = Path.Combine(NewTempFolder(), "vorlage.html")
            File.WriteAllText(template, "<p>{{Kennzeichen}}</p>")
            AnswerDialogs(Sub() form.btnChooseHtmlTemplate.PerformClick(), ChooseFiles(template))
            Assert.Equal(template, form.lblHtmlTemplatePath.Text)

            Assert.StartsWith("Export erfolgreich abgeschlossen.", ExportTo(form, "HTML-Vorlage", folder).Single())
            ' One file per row, named from the row index and the file name, as in
            ' Dokument_2_b.png.html.
            Assert.Equal({"Dokument_1_a.png.html", "Dokument_2_b.png.html"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
            Assert.Equal("<p>K XY 99</p>", File.ReadAllText(Path.Combine(folder, "Dokument_2_b.png.html")))
        End Using
    End Sub

End Class
