''' <summary>
''' Checks scanning end to end. WithScannerPages makes the scan service take its pages from a folder
''' named in the WIA_STANDIN_FOLDER environment variable. The scan dialog builds a ScanRequest,
''' WiaScanService writes JPEG files, and the direct scan in the main window recognises the pages
''' into its results table. Without that variable no scanner is listed.
''' </summary>
Public Class ScanTests

    ''' <summary>Runs the test with the scanner stand-in fed from a folder of these pages.</summary>
    Private Shared Sub WithScannerPages(test As Action, ParamArray plates As String())
        ' FolderWithPages receives the plate texts; passing none still sets the variable, which is
        ' the empty-feeder case.
        Environment.SetEnvironmentVariable("WIA_STANDIN_FOLDER", FolderWithPages(plates))
        Try
            test()
        Finally
            ' The variable is cleared even when the test throws, because the no-scanner test
            ' expects an empty device list.
            Environment.SetEnvironmentVariable("WIA_STANDIN_FOLDER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Direct_scan_reads_the_scanned_pages_into_the_grid()
        WithScannerPages(
            Sub()
                Using form = StartMainWindow()
                    Settings.TesseractPath = TessDataFolder()
                    Dim output = NewTempFolder()
                    Dim confirm As Func(Of Form, DialogResult) =
                        Function(dialog)
                            Dim scanDialog = CType(dialog, frmScanSettings)
                            scanDialog.txtScanOutputFolder.Text = output
                            scanDialog.btnOK.PerformClick()
                            Return DialogResult.OK
                        End Function

                    ' The answers are the scan dialog and then OK for the summary message at index
                    ' 1.
                    Dim shown = AnswerDialogs(Sub() form.btnScan.PerformClick(), confirm, DialogResult.OK)

                    Assert.Equal("Erkennung abgeschlossen: 2 Einträge", shown(1))
                    Assert.Equal(2, Directory.GetFiles(output, "*.jpg").Length)
                    ' After scanning, the main window switches its folder to the scan output.
                    Assert.Equal(output, form.txtFolder.Text)
                    ' Runs of spaces in the scanned plates come back as single spaces.
                    Assert.Equal({"M AB 1234", "M AB 5678"}, CType(GetPrivate(form, "resultsTable"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("Kennzeichen")).OrderBy(Function(v) v))
                End Using
            End Sub, "M   AB   1234", "M   AB   5678")
    End Sub

    <Fact>
    Public Sub Scan_writes_the_fed_pages_up_to_the_page_limit()
        WithScannerPages(
            Sub()
                Using dialog As New frmScanSettings()
                    dialog.Show()
                    Assert.Equal(1, dialog.cmbScanner.Items.Count)
                    dialog.nudMaxPages.Value = 2
                    Dim request = dialog.GetRequest()
                    request.OutputFolder = Path.Combine(NewTempFolder(), "scans")

                    Dim result = New WiaScanService().Scan(request)

                    Assert.True(result.Success, result.Message)
                    Assert.Equal(2, result.Files.Count)
                    ' Files are numbered from _001.jpg in scan order; this name check only holds
                    ' for up to nine files.
                    Assert.All(result.Files, Sub(f) Assert.True(File.Exists(f) AndAlso f.EndsWith("_00" & (result.Files.IndexOf(f) + 1) & ".jpg")))
                    Using first = Image.FromFile(result.Files(0))
                        Assert.True(first.RawFormat.Equals(Imaging.ImageFormat.Jpeg))
                    End Using

                    request.UseAdf = False
                    ' Without the automatic feeder, only a single page is scanned.
                    Assert.Single(New WiaScanService().Scan(request).Files)
                End Using
            End Sub, "A", "B", "C")
    End Sub

    <Fact>
    Public Sub Without_a_scanner_the_dialog_refuses_and_the_scan_fails_with_a_message()
        Using dialog As New frmScanSettings()
            dialog.Show()
            Assert.Empty(dialog.cmbScanner.Items)
            ' OK without a scanner only shows a message.
            Assert.Equal({"Bitte einen Scanner auswählen."}, AnswerDialogs(Sub() dialog.btnOK.PerformClick()))

            ' An unknown device id fails with a message instead of throwing.
            Dim result = New WiaScanService().Scan(New ScanRequest With {.DeviceId = "standin:/nirgends", .OutputFolder = NewTempFolder()})

            Assert.False(result.Success)
            Assert.Equal("Es wurde kein Scanner gefunden.", result.Message)
        End Using
    End Sub

    <Fact>
    Public Sub An_empty_feeder_gives_no_files_and_a_message()
        WithScannerPages(
            Sub()
                Using dialog As New frmScanSettings()
                    dialog.Show()
                    Dim request = dialog.GetRequest()
                    request.OutputFolder = NewTempFolder()

                    Dim result = New WiaScanService().Scan(request)

                    Assert.False(result.Success)
                    Assert.Empty(result.Files)
                    Assert.Contains("keine Seite", result.Message)
                End Using
            End Sub)
    End Sub

End Class
