''' <summary>
''' Checks HTML template output in two ways. HtmlTemplateExporter.ExportRows is called directly with
''' the form's results table and export fields, which are reached through private members. The
''' template editor form is driven through its buttons: sample templates, placeholder insertion at
''' the caret, saving and preview. The first test runs the exporter twice into the same folder to
''' show that existing files are kept.
''' </summary>
Public Class HtmlExportTests

    <Fact>
    Public Sub Html_export_fills_the_placeholders_and_keeps_existing_files()
        Using form = StartMainWindow()
            Dim table = CType(CallPrivate(form, "CreateResultsTable"), DataTable)
            table.Rows.Add(1, "a.png", "/scan/a.png", "Zeile 1" & vbLf & "<Zeile 2>", "M AB 1234", "Anna", "SCHMIDT", "")
            table.Rows.Add(2, "b.png", "/scan/b.png", "", "K XY 99", "Jan", "Meier", "")
            Dim template = Path.Combine(NewTempFolder(), "vorlage.html")
            ' The template covers spaces inside braces, the upper, lower and br filters, and an
            ' unknown placeholder, which renders as empty text.
            File.WriteAllText(template, "<p>{{Index}}|{{ Vorname | upper }}|{{Nachname|lower}}|{{Verwendungszweck|br}}|{{Datei}}|{{Unbekannt}}</p>")
            Dim options As New HtmlTemplateExportOptions With {
                .TemplatePath = template,
                .OutputPathOrFolder = NewTempFolder(),
                .FileNamePattern = "{{Kennzeichen}}/{{Index}}"
            }
            Dim fields = CType(CallPrivate(form, "GetExportFields"), List(Of FieldDefinition))

            Dim first = HtmlTemplateExporter.ExportRows(table, table.Rows.Cast(Of DataRow)(), fields, 0, options)
            ' Once the pattern ends in ".html", the extension is not doubled. The name is already
            ' taken, so the file gets "_2" instead of overwriting the old one.
            options.FileNamePattern &= ".html"
            Dim second = HtmlTemplateExporter.ExportRows(table, table.Rows.Cast(Of DataRow)().Take(1), fields, 0, options)

            Assert.Equal({"M AB 1234_1.html", "K XY 99_2.html"}, first.CreatedFiles.Select(Function(f) Path.GetFileName(f)))
            Assert.Equal("M AB 1234_1_2.html", Path.GetFileName(second.CreatedFiles.Single()))
            ' The br filter turns the line feed into <br> and escapes the angle brackets of the
            ' value.
            Assert.Equal("<p>1|ANNA|schmidt|Zeile 1<br>&lt;Zeile 2&gt;|a.png|</p>", File.ReadAllText(first.CreatedFiles(0)))
            Assert.Equal("<p>2|JAN|meier||b.png|</p>", File.ReadAllText(first.CreatedFiles(1)))
        End Using
    End Sub

    <Fact>
    Public Sub Template_editor_builds_samples_inserts_placeholders_saves_and_previews()
        Dim template = Path.Combine(NewTempFolder(), "vorlage.html")
        File.WriteAllText(template, "")
        Using editor As New HtmlTemplateEditorForm({"{{Index}}", "{{Kennzeichen}}"}, template, "{{Kennzeichen}}_{{Index}}")
            editor.Show()
            ' The file name preview puts 1 in for Index but leaves Kennzeichen as its placeholder
            ' text.
            Assert.Equal("Beispiel: {{Kennzeichen}}_1.html", editor.lblFileNamePreview.Text)

            For Each sample In {editor.btnInvoiceTemplate, editor.btnOrderTemplate, editor.btnAddressTemplate, editor.btnServiceTemplate, editor.btnLetterTemplate, editor.btnSimpleTemplate}
                editor.txtEditor.Clear()
                sample.PerformClick()
                Assert.Contains("{{Kennzeichen}}", editor.txtEditor.Text)
            Next

            editor.txtEditor.Text = "<p>Kennzeichen: </p>"
            ' The placeholder is inserted at the caret, here right after the label text.
            editor.txtEditor.SelectionStart = "<p>Kennzeichen: ".Length
            editor.lstPlaceholders.SelectedItem = "{{Kennzeichen}}"
            editor.btnInsertPlaceholder.PerformClick()
            Assert.Equal("<p>Kennzeichen: {{Kennzeichen}}</p>", editor.txtEditor.Text)

            Assert.Equal({"HTML-Vorlage gespeichert."}, AnswerDialogs(Sub() editor.btnSaveTemplate.PerformClick()))
            Assert.Equal("<p>Kennzeichen: {{Kennzeichen}}</p>", File.ReadAllText(template))
            ' Saving also records the template path in the settings.
            Assert.Equal(template, Settings.HtmlTemplatePath)

            editor.btnPreviewHtml.PerformClick()
            ' The preview fills each placeholder with its field name followed by "Beispiel".
            ' WebViewPreview.Text holds the HTML handed to it.
            Assert.Equal("<p>Kennzeichen: Kennzeichen Beispiel</p>", editor.WebViewPreview.Text)
        End Using
    End Sub

End Class
