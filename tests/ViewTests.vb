''' <summary>
''' Checks the result view, the view menu, the log menu and the cached results through the form's
''' own code. Each test starts from StartMainWindow, which wipes the profiles, the runtime data and
''' the settings, so every test sees a fresh default profile. PageRow writes one page image with a
''' plate in the Kennzeichen rectangle and returns a matching grid row, and LoadResults sends such
''' rows through the cached result file into the grid. The last two tests cross a restart of the
''' form, so persisted settings and the cache file carry state between the two instances.
''' </summary>
Public Class ViewTests

    Private Shared Function PageRow(folder As String, id As Integer) As Object()
        Dim file = Path.Combine(folder, $"seite{id}.png")
        Using page = MakePage(New Dictionary(Of Rectangle, String) From {{New Rectangle(430, 418, 250, 58), "M AB " & id}})
            page.Save(file, Imaging.ImageFormat.Png)
        End Using
        ' The row holds id, file name and full path, then one value for each default profile field
        ' in order, with only Kennzeichen filled.
        Return {id, Path.GetFileName(file), file, "", "M AB " & id, "", "", ""}
    End Function

    <Fact>
    Public Sub Selecting_a_row_fills_tiles_and_the_zoomable_document_preview()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            LoadResults(form, PageRow(folder, 1), PageRow(folder, 2))

            form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells(3)

            Dim tile = CType(GetPrivate(form, "previewBoxes"), Dictionary(Of String, PictureBox))("Kennzeichen")
            ' The tile is cut from the Kennzeichen rectangle of the page, 250 by 58 pixels.
            Assert.Equal(New Size(250, 58), tile.Image.Size)
            Dim preview = form.picDocumentPreview
            ' The preview holds the whole A4 page at 300 dpi that MakePage draws.
            Assert.Equal(New Size(2480, 3508), preview.PreviewBitmap.Size)

            CType(GetPrivate(preview, "_miZoomIn"), ToolStripMenuItem).PerformClick()
            Assert.Equal(1.25, preview.ZoomFactor)
            ' The protected mouse handlers are called directly, since no real input reaches the
            ' control. Dragging from (10,10) to (40,30) pans by 40-10 and 30-10, which gives
            ' (30,20).
            CallPrivate(preview, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            CallPrivate(preview, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0))
            CallPrivate(preview, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0))
            Assert.Equal(New Point(30, 20), preview.PanOffset)
            CType(GetPrivate(preview, "_miZoomReset"), ToolStripMenuItem).PerformClick()
            Assert.Equal((1.0, Point.Empty), (preview.ZoomFactor, preview.PanOffset))
        End Using
    End Sub

    <Fact>
    Public Sub View_menu_and_subfolder_choices_are_kept_for_the_next_start()
        Using form = StartMainWindow()
            form.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.PerformClick()
            form.DateinameAlsSpalteAnzeigenToolStripMenuItem.PerformClick()
            form.chkIncludeSubfolders.Checked = True
            ' Settings were reset to their defaults at start, so each click must have switched its
            ' choice on and saved it.
            Assert.True(Settings.Tabellarias AndAlso Settings.DateinameAlsSpalteAnzeigen)
        End Using
        ' This uses a new Form1 instead of StartMainWindow, which would reset the settings, so its
        ' Load has to restore the checks from the saved settings.
        Using form As New Form1()
            form.Show()
            Assert.True(form.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Checked AndAlso form.DateinameAlsSpalteAnzeigenToolStripMenuItem.Checked)
            Assert.True(form.chkIncludeSubfolders.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Log_menu_resets_the_log_and_opens_its_folder()
        Using form = StartMainWindow()
            ' The log is written and closed through the form's own methods before its file is
            ' read.
            CallPrivate(form, "InitializeRunLog")
            CallPrivate(form, "AppendLog", "Eintrag")
            CallPrivate(form, "CloseRunLog")
            Dim logFile = RuntimeDataFile("last_run_log.txt")
            Assert.Contains("Eintrag", File.ReadAllText(logFile))
            ' Mono keeps the TextBox's built-in menu in Control.context_menu and shows it on right-click
            ' before the ContextMenuStrip.
            Assert.Null(GetType(Control).GetField("context_menu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(form.txtLog))

            ' Opening the log folder must not raise any modal dialog.
            Assert.Empty(AnswerDialogs(Sub() form.LogOrdnerÖffnenToolStripMenuItem.PerformClick()))
            form.LogDateiZurücksetzenToolStripMenuItem.PerformClick()

            Assert.Equal("", form.txtLog.Text)
            Assert.False(File.Exists(logFile))
        End Using
    End Sub

    <Fact>
    Public Sub Cached_results_are_offered_for_deletion_on_close_and_reloaded_at_start()
        Dim folder = NewTempFolder()
        ' There is no Using block, because the test closes the form itself and checks what happens
        ' after each answer.
        Dim form = StartMainWindow()
        LoadResults(form, PageRow(folder, 1))
        Dim cache = RuntimeDataFile("last_run_results.csv")

        ' Cancel on the close prompt keeps the form open, and No lets it close but leaves the
        ' cache file.
        Dim shown = AnswerDialogs(Sub() form.Close(), DialogResult.Cancel)
        Assert.StartsWith("Es sind noch zwischengespeicherte Ergebnisse vorhanden.", shown.Single())
        Assert.True(form.Visible)
        AnswerDialogs(Sub() form.Close(), DialogResult.No)
        Assert.True(File.Exists(cache))

        ' The closed form is disposed, so the default instance gives a new Form1, whose start
        ' reloads the cached row.
        form = Global.MultiFieldOCR2CSV_2026.My.MyProject.Forms.Form1
        form.Show()
        Assert.Equal("M AB 1", form.DataGridView1.Rows(0).Cells("Kennzeichen").Value)
        AnswerDialogs(Sub() form.Close(), DialogResult.Yes)
        Assert.False(File.Exists(cache))
    End Sub

End Class
