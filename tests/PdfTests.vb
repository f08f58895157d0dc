''' <summary>
''' Checks how the main window and the page-selection dialog handle PDFs. Files first become
''' processing items, and a three-page PDF is then expanded into one item per chosen page. Each
''' expanded item must render its own page, and a file that is not a real PDF must yield an error
''' row rather than an exception. HasSquareOfPage tells rendered pages apart by probing the spot
''' where only page n carries a black square.
''' </summary>
Public Class PdfTests

    ''' <summary>Page n of the test PDF has a black square at x = 100 + 150 * (n - 1) pt, y = 400 pt.</summary>
    Private Shared Function HasSquareOfPage(page As Bitmap, pageNumber As Integer) As Boolean
        ' 595 pt is the A4 page width, so this factor turns PDF points into bitmap pixels; at 2480
        ' px wide it is about 4.17.
        Dim scale = page.Width / 595.0
        ' The probe sits 50 pt right of and 50 pt above the square's corner. PDF y counts up from
        ' the bottom, so 842 - 450 = 392 pt from the top; for page 2 at 2480 px this reads pixel
        ' (1250, 1634).
        Dim center = page.GetPixel(CInt((150 + 150 * (pageNumber - 1)) * scale), CInt((842 - 450) * scale))
        ' Only the red channel is tested, and values below 50 count as black.
        Return center.R < 50
    End Function

    ''' <summary>
    ''' Follows a PNG and a three-page PDF from the initial item list through the page dialog to
    ''' rendering.
    ''' </summary>
    <Fact>
    Public Sub Chosen_pdf_pages_are_expanded_and_each_rendered_from_its_own_page()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            Dim pdfPath = Path.Combine(folder, "drei_seiten.pdf")
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "drei_seiten.pdf"), pdfPath)

            Dim pngPath = Path.Combine(folder, "bild.png")
            ' The empty dictionary gives a page with no text; the PNG only supplies the
            ' single-page item placed ahead of the PDF.
            Using page = MakePage(New Dictionary(Of Rectangle, String))
                page.Save(pngPath, Imaging.ImageFormat.Png)
            End Using

            ' Items come back in list order before any expansion, so the PNG reports 1 page and
            ' the PDF reports 3.
            Dim items = CType(CallPrivate(form, "BuildInitialProcessingItems", New List(Of String) From {pngPath, pdfPath}, folder), List(Of ProcessingItem))
            Assert.Equal({1, 3}, items.Select(Function(i) i.PageCount))
            Assert.Equal("3", MetadataHelper.GetPdfMetadataValue("pdf_page_count", pdfPath))
            ' With a three-page PDF among the items, the main window reports that the page dialog
            ' is needed.
            Assert.True(CBool(CallPrivate(form, "NeedsPdfPageSelection", items)))

            Using dialog As New frmPdfPageSelection()
                dialog.LoadItems(items)
                dialog.Show()
                ' Grid row 0 belongs to the PDF, not to the PNG that comes earlier in the item
                ' list.
                Assert.Equal("3", dialog.dgvPdfItems.Rows(0).Cells("colPages").Value)
                dialog.dgvPdfItems.Rows(0).Cells("colSelection").Value = "2"
                ' The typed page number is 1-based, so "2" becomes index 1; the PNG keeps no
                ' selected index.
                Assert.Equal({Nothing, 1}, dialog.GetProcessingItems().Select(Function(p) p.SelectedPageIndex))
                dialog.dgvPdfItems.Rows(0).Cells("colSelection").Value = "7"
                ' "7" exceeds the three pages and is turned into index 2, the last page, rather
                ' than being rejected.
                Assert.Equal(2, dialog.GetProcessingItems()(1).SelectedPageIndex)
                dialog.rbAllPages.Checked = True
                ' "All pages" applied to every row replaces the PDF item with one item per page,
                ' while the PNG stays first.
                dialog.btnApplyToAll.PerformClick()
                Dim pages = dialog.GetProcessingItems()

                Assert.Equal({"bild.png", "drei_seiten.pdf", "drei_seiten.pdf", "drei_seiten.pdf"}, pages.Select(Function(p) p.FileName))
                Assert.Equal({0, 1, 2}, pages.Skip(1).Select(Function(p) p.SelectedPageIndex.Value))
                For Each item In pages.Skip(1)
                    Using bmp = file_helpers.LoadImage(item.FilePath, item.SelectedPageIndex.Value)
                        ' 2480 x 3508 px is A4 at 300 dpi.
                        Assert.Equal(New Size(2480, 3508), bmp.Size)
                        For pageNumber = 1 To 3
                            ' Only the square of the item's own page may be black, which proves
                            ' each item renders its own page rather than page 1.
                            Assert.Equal(pageNumber = item.SelectedPageIndex.Value + 1, HasSquareOfPage(bmp, pageNumber))
                        Next
                    End Using
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A text file with a .pdf extension must pass through the whole pipeline without throwing.
    ''' </summary>
    <Fact>
    Public Sub A_file_that_is_no_pdf_gives_an_error_row()
        Using form = StartMainWindow()
            Dim fake = Path.Combine(NewTempFolder(), "kaputt.pdf")
            File.WriteAllText(fake, "kein PDF")

            ' An unreadable PDF reports 0 pages, and loading a page returns Nothing.
            Assert.Equal(0, file_helpers.GetPdfPageCountSafe(fake))
            Assert.Null(file_helpers.LoadImage(fake, 0))
            ' Default expansion still produces one item, labelled as page 1.
            Dim items = CallPrivate(form, "ExpandProcessingItemsDefault", CallPrivate(form, "BuildInitialProcessingItems", New List(Of String) From {fake}, ""))
            Dim rows = CType(CallPrivate(form, "ProcessItemsInBackground", items, TessDataFolder(), New Progress(Of ScanProgressInfo)(), Threading.CancellationToken.None), List(Of Object()))

            ' The row keeps its number, its "[Seite 1]" label and its path, and has five empty
            ' field cells.
            Assert.Equal(New Object() {1, "kaputt.pdf [Seite 1]", fake, "", "", "", "", ""}, rows.Single())
            ' The failure is reported only through the log text.
            Assert.Contains("[FEHLER] kaputt.pdf [Seite 1]: Dokument konnte nicht geladen werden", form.txtLog.Text)
        End Using
    End Sub

End Class
