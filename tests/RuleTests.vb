''' <summary>
''' Exercises the main window's private rule methods by reflection. The methods cover cleaning OCR
''' text per format, scoring and accepting smart-OCR results, parsing page selections, filling
''' fields from constants, file data and CSV lookups, measuring page shift against a reference
''' anchor, round-tripping result rows through CSV, and making XML element names. Each test starts
''' its own main window and checks results only through return values, grids and files.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Examples include dropping labels, upper-casing plates and turning hyphens into spaces ("b-ab
    ''' 123" gives "B AB 123"), reading a letter O as zero in dates, and taking the first word as
    ''' the first name with the rest as the last name. The final case shows that even an unknown
    ''' format removes quotes and colons and changes "|" to "I" and "I0" to "10".
    ''' </summary>
    <Theory>
    <InlineData("zip", "PLZ: 12345 Berlin", "12345 Berlin")>
    <InlineData("street", "Anschrift Hauptstraße 12a", "Anschrift Hauptstraße 12a")>
    <InlineData("plate", "kennzeichen: b-ab 123", "B AB 123")>
    <InlineData("plate", "BAB123", "BAB123")>
    <InlineData("plate_compact_with_space", "B-AB 123", "BAB 123")>
    <InlineData("case", "Aktenzeichen: AB 123456", "AB123456")>
    <InlineData("gender", "weiblich", "W")>
    <InlineData("gender", "MÄNNLICH", "M")>
    <InlineData("first_name", "Anna Maria  Schmidt", "Anna")>
    <InlineData("last_name", "Anna Maria Schmidt", "Maria Schmidt")>
    <InlineData("last_name", "Anna", "")>
    <InlineData("date", "Datum: O7.03.2024", "07.03.2024")>
    <InlineData("zip_only", "D-12345 Berlin", "12345")>
    <InlineData("zip_only", "kein", "")>
    <InlineData("city_only", "12345 Bad Homburg", "Bad Homburg")>
    <InlineData("empty", "irgendwas", "")>
    <InlineData("unbekannt", " „a|b' : I0 ", "aIb 10")>
    Public Sub PostProcess_cleans_each_format(format As String, raw As String, expected As String)
        Using form = StartMainWindow()
            Assert.Equal(expected, CallPrivate(form, "PostProcess", raw, format))
        End Using
    End Sub

    <Fact>
    Public Sub Smart_ocr_scores_and_accepts_by_format_rules()
        Using form = StartMainWindow()
            ' The same text is passed for both text arguments.
            Dim score = Function(format As String, text As String, confidence As Single) CInt(CallPrivate(form, "EvaluateSmartOcrResult", format, text, text, confidence))
            Dim good = Function(format As String, text As String, confidence As Single, s As Integer) CBool(CallPrivate(form, "IsSmartOcrResultGoodEnough", format, text, confidence, s))

            ' A valid date scores 140 even at confidence 0.4, while the impossible 31.02. scores
            ' only 75 at 0.9, so the format check outweighs confidence.
            Assert.Equal(140, score("date", "12.03.2024", 0.4F))
            Assert.Equal(75, score("date", "31.02.2024", 0.9F))
            Assert.Equal(-30, score("text", "", 0.9F))
            ' A confidence above 1 is not rejected; it still yields a score of 133.
            Assert.Equal(133, score("text", "ab§", 1.4F))
            Assert.Equal(-10, score("empty", "", 0F))
            ' An unknown format gets its own score, here 146.
            Assert.Equal(146, score("eigenes_format", "x1", 0.99F))

            Assert.True(good("date", "12.03.2024", 0.4F, 120))
            ' A date at confidence 0.4 with score 120 is accepted, but at 0.44 with score 100 it
            ' is not.
            Assert.False(good("date", "12.03.2024", 0.44F, 100))
            Assert.True(good("plate", "B AB 1", 0.45F, 100))
            ' The empty format accepts an empty result even at score -10.
            Assert.True(good("empty", "", 0F, -10))
            Assert.True(good("text", "abc", 0.6F, 10))
            ' Acceptance depends on more than the score: "abc" passes at 10, but "ab" fails at 74.
            Assert.False(good("text", "ab", 0.9F, 74))
        End Using
    End Sub

    <Fact>
    Public Sub Page_selection_text_picks_pages()
        Using form = StartMainWindow()
            Dim pages = Function(text As String, count As Integer) CType(CallPrivate(form, "ParsePageSelectionText", text, count), List(Of Integer))
            ' Nothing selects the first page.
            Assert.Equal({0}, pages(Nothing, 3))
            ' "Alle" is trimmed and matched regardless of case, selecting every page.
            Assert.Equal({0, 1, 2}, pages(" Alle ", 3))
            Assert.Equal({1}, pages("2", 3))
            ' Out-of-range numbers and ranges such as "1-3" both fall back to page 0.
            Assert.Equal({0}, pages("5", 3))
            Assert.Equal({0}, pages("1-3", 3))
            ' With zero pages even "alle" selects nothing.
            Assert.Empty(pages("alle", 0))
        End Using
    End Sub

    <Fact>
    Public Sub Other_sources_and_lookups_in_csv_files_with_and_without_header_and_by_wildcard()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            File.WriteAllLines(Path.Combine(folder, "halter_1.csv"), {"Kennzeichen;Halter", "B-XY 1;Bauer"})
            File.WriteAllLines(Path.Combine(folder, "halter_2.csv"), {"Kennzeichen;Halter", """m ab-1234"";""Meier; Max"""})
            File.WriteAllLines(Path.Combine(folder, "ohne_kopf.csv"), {"M.AB.1234,Müller"})
            Dim page = Path.Combine(folder, "seite.png")
            Using bmp As New Bitmap(20, 20)
                bmp.Save(page, Imaging.ImageFormat.Png)
            End Using
            ' Builds a CSV lookup field keyed on the Kennzeichen field. Files with a header use
            ' ";", and files without one use "," with the columns named Spalte1 and Spalte2.
            Dim lookup = Function(name As String, file As String, header As Boolean, column As String, returns As String) New FieldDefinition With {
                .Name = name, .SourceType = "lookup_csv", .LookupFilePath = Path.Combine(folder, file), .LookupHasHeader = header,
                .LookupKeyField = "Kennzeichen", .LookupKeyColumnName = column, .LookupReturnField = returns, .LookupSeparator = If(header, ";", ",")}
            Dim blankSeparator = lookup("Trenner", "halter_2.csv", True, "Kennzeichen", "Halter")
            blankSeparator.LookupSeparator = ""
            ' The key field Kennzeichen comes after the lookup fields in this list, yet the
            ' lookups still find its constant value.
            Dim fields As New List(Of FieldDefinition) From {
                lookup("Halter", "halter_*.csv", True, "Kennzeichen", "Halter"),
                lookup("Ohne", "ohne_kopf.csv", False, "Spalte1", "Spalte2"),
                lookup("Fehlt", "halter_1.csv", True, "Kennzeichen", "Halter"),
                blankSeparator,
                New FieldDefinition With {.Name = "Kennzeichen", .SourceType = "constant", .SourceParameter = "M AB 1234"},
                New FieldDefinition With {.Name = "Datei", .SourceType = "filename"},
                New FieldDefinition With {.Name = "Pfad", .SourceType = "filepath"},
                New FieldDefinition With {.Name = "Breite", .SourceType = "metadata", .SourceParameter = "image_width"}}

            ' The row holds the row number, file name and path, then one value per field in list
            ' order.
            Dim row = CType(CallPrivate(form, "ProcessItem", New ProcessingItem With {.FilePath = page, .FileName = "seite.png"}, "", 1, fields, False, Nothing, False), Object())

            ' "M AB 1234" matches "m ab-1234" and "M.AB.1234", and the quoted value loses its
            ' inner semicolon. "halter_*.csv" searches both files, a file without the key gives
            ' "", an empty separator still finds the entry, and the width of the 20 px image is
            ' returned as "20".
            Assert.Equal(New Object() {1, "seite.png", page, "Meier Max", "Müller", "", "Meier Max", "M AB 1234", "seite.png", page, "20"}, row)
        End Using
    End Sub

    <Fact>
    Public Sub Reference_anchor_gives_the_shift_of_the_page()
        Using form = StartMainWindow()
            ' Draws a bar and an ellipse, moved by the given shift, on an A4 page at 300 dpi.
            Dim draw = Function(shift As Point)
                           Dim page As New Bitmap(2480, 3508)
                           Using g = Graphics.FromImage(page)
                               g.Clear(Color.White)
                               g.FillRectangle(Brushes.Black, 400 + shift.X, 300 + shift.Y, 120, 30)
                               g.FillEllipse(Brushes.Black, 440 + shift.X, 330 + shift.Y, 60, 50)
                           End Using
                           Return page
                       End Function
            ' The 160 x 120 anchor box surrounds the shapes drawn at 400,300, and the 80 px
            ' margins leave room for the shift of 40 and -24.
            Dim anchor As New ReferenceAnchorDefinition With {.IsEnabled = True, .X = 380, .Y = 280, .Width = 160, .Height = 120, .SearchMarginX = 80, .SearchMarginY = 80}
            Using original = draw(Point.Empty), template = original.Clone(New Rectangle(380, 280, 160, 120), original.PixelFormat), ms As New MemoryStream()
                template.Save(ms, Imaging.ImageFormat.Png)
                anchor.TemplateImageBase64 = Convert.ToBase64String(ms.ToArray())
            End Using

            Using shifted = draw(New Point(40, -24))
                ' The offset equals the drawn shift exactly.
                Assert.Equal(New Point(40, -24), CallPrivate(form, "ComputeDocumentOffset", shifted, anchor))
                anchor.IsEnabled = False
                ' A disabled anchor always gives a zero offset.
                Assert.Equal(Point.Empty, CallPrivate(form, "ComputeDocumentOffset", shifted, anchor))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Result_file_rows_survive_the_round_trip()
        Using form = StartMainWindow()
            ' The values contain semicolons, quotes and empty cells, all of which must survive
            ' writing and reading the CSV.
            Dim values As Object() = {7, "a;b.png", "/x/""q"".png", "", "say ""hi""; ok", "Anna", "", ";"}
            LoadResults(form, values)
            Dim line = File.ReadAllLines(RuntimeDataFile("last_run_results.csv"))(1)

            Assert.Equal(values.Select(Function(v) CStr(v)), CType(CallPrivate(form, "ParseCsvLine", line), List(Of String)))
            Assert.Equal("say ""hi""; ok", form.DataGridView1.Rows(0).Cells("Kennzeichen").Value)
            ' Trailing separators produce empty fields: "a;;" gives three values.
            Assert.Equal({"a", "", ""}, CType(CallPrivate(form, "ParseCsvLine", "a;;"), List(Of String)))
        End Using
    End Sub

    <Fact>
    Public Sub Xml_element_names_are_made_valid()
        Using form = StartMainWindow()
            Dim name = Function(header As String) CStr(CallPrivate(form, "MakeValidXmlElementName", header))
            ' Invalid characters become underscores and the closing bracket is dropped. A name
            ' starting with a digit gets a "Feld_" prefix, surrounding spaces are trimmed, and "ß"
            ' is kept.
            Assert.Equal("Rechnungs_Nr__netto", name("Rechnungs-Nr. (netto)"))
            Assert.Equal("Feld_1__Betrag", name("1. Betrag"))
            Assert.Equal("Straße_Nr", name(" Straße/Nr "))
            ' A name with nothing usable in it, or Nothing, becomes "Feld".
            Assert.Equal("Feld", name("()"))
            Assert.Equal("Feld", name(Nothing))
        End Using
    End Sub

End Class
