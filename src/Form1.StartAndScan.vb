' Two button handlers gather input files, one from a WIA scan and one from a source folder, and
' feed them into the shared OCR pipeline. Each handler refuses to start while isScanRunning is
' set, checks the Tesseract path and the profile's field definitions, and cuts the input to the
' licence limit. It then builds processing items and expands them into units, through the
' page-selection dialog or the default expansion. It awaits RunOcrPipelineAsync with a source
' label.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text.Json

Partial Public Class Form1
    Inherits Form

    Private Async Sub btnScan_Click(sender As Object, e As EventArgs) Handles btnScan.Click
        ' Async Sub handlers return to the UI at their first Await, so the button can be clicked
        ' again mid-run; this flag check stops a second pipeline from starting.
        If isScanRunning Then
            MessageBox.Show("Es läuft bereits eine Verarbeitung.")
            Return
        End If

        Dim tesseractPath = My.Settings.TesseractPath.Trim()
        If Not ValidateTesseractPath(tesseractPath) Then
            Return
        End If

        If fieldDefinitions.Count = 0 Then
            MessageBox.Show("Es sind keine Felder im Profil definiert.")
            Return
        End If

        ' The Await below sits inside this Using block, so the settings dialog is disposed only
        ' after the OCR pipeline finishes.
        Using dlg As New frmScanSettings()
            If dlg.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            Dim req = dlg.GetRequest()
            Dim scanService As IScanService = New WiaScanService()
            Dim result = scanService.Scan(req)

            If Not result.Success Then
                MessageBox.Show(
                    "Der Scan konnte nicht durchgeführt werden." & vbCrLf & vbCrLf & result.Message,
                    "Scan fehlgeschlagen",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If result.Files Is Nothing OrElse result.Files.Count = 0 Then
                MessageBox.Show("Es wurden keine gescannten Dateien zurückgegeben.", "Scan", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Take keeps the first maxRows paths in scanner order; for example, 60 scanned files
            ' with a limit of 50 leave the first 50.
            Dim maxRows = LicenseManager.GetMaxRows()
            If result.Files.Count > maxRows Then
                result.Files = result.Files.Take(maxRows).ToList()
                MessageBox.Show("In Ihrer aktuellen Lizenz werden maximal " & maxRows.ToString() & " Dateien verarbeitet.",
                            "Lizenzlimit", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Taking the folder from the first scanned file is best effort: a bad path makes
            ' GetDirectoryName throw, and the empty Catch keeps the scan going with the old folder
            ' text.
            Try
                Dim scanFolder = Path.GetDirectoryName(result.Files(0))
                If Not String.IsNullOrWhiteSpace(scanFolder) Then
                    txtFolder.Text = scanFolder
                    UpdateFolderUi()
                End If
            Catch
            End Try

            lblProgressInfo.Text = $"Scan abgeschlossen: {result.Files.Count} Datei(en) – starte OCR..."

            ' txtFolder.Text is read after the update above, so the base folder is the scan folder
            ' when one was found.
            Dim fileItems As List(Of ProcessingItem) = BuildInitialProcessingItems(result.Files, txtFolder.Text.Trim())
            fileItems = ExpandProcessingItemsDefault(fileItems)

            Await RunOcrPipelineAsync(fileItems, "Scanner")
        End Using
    End Sub

    Private Async Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        If isScanRunning Then
            MessageBox.Show("Es läuft bereits eine Verarbeitung.")
            Return
        End If

        Dim sourceFolder = txtFolder.Text.Trim()
        Dim tesseractPath = My.Settings.TesseractPath.Trim()

        If Not Directory.Exists(sourceFolder) Then
            MessageBox.Show(Me, "Das angegebene PDF/JPG/PNG-Quellverzeichnis ist ungültig oder nicht erreichbar." & vbCrLf & vbCrLf &
                    "Pfad:" & vbCrLf & sourceFolder & vbCrLf & vbCrLf &
                    "Bitte überprüfen Sie den Ordnerpfad und die Zugriffsrechte.",
                    "Ordner ungültig",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Not ValidateTesseractPath(tesseractPath) Then
            Return
        End If

        ' The limit here applies to files; a second check after expansion applies to processing
        ' units.
        Dim files = GetSupportedFiles(sourceFolder, chkIncludeSubfolders.Checked)
        If files.Count = 0 Then
            MessageBox.Show("Keine PDF/JPG/PNG-Dateien gefunden")
            Return
        End If
        If fieldDefinitions.Count = 0 Then
            MessageBox.Show("Es sind keine Felder im Profil definiert.")
            Return
        End If

        Dim maxRows = LicenseManager.GetMaxRows()
        If files.Count > maxRows Then
            files = files.Take(maxRows).ToList()
            MessageBox.Show("In Ihrer aktuellen Lizenz werden maximal " & maxRows.ToString() & " Dateien verarbeitet.",
                        "Lizenzlimit", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        genderdetection.LoadFirstNameGenderMap()
        Dim fileItems As List(Of ProcessingItem) = BuildInitialProcessingItems(files, sourceFolder)

        ' When page selection is needed, the dialog's result replaces the item list, and
        ' cancelling ends the run before any OCR starts.
        If NeedsPdfPageSelection(fileItems) Then
            Using pageDlg As New frmPdfPageSelection()
                pageDlg.SourceFolder = sourceFolder
                pageDlg.LoadItems(fileItems)

                If pageDlg.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                fileItems = pageDlg.GetProcessingItems()
            End Using
        Else
            fileItems = ExpandProcessingItemsDefault(fileItems)
        End If

        If fileItems Is Nothing OrElse fileItems.Count = 0 Then
            MessageBox.Show("Keine Verarbeitungseinheiten vorhanden.")
            Return
        End If

        ' After expansion, the unit count can be higher than the file count, so the limit is
        ' applied again; for example, 10 PDFs opened into 80 selected pages with a limit of 50
        ' keep the first 50 units.
        If fileItems.Count > maxRows Then
            fileItems = fileItems.Take(maxRows).ToList()
            MessageBox.Show("In Ihrer aktuellen Lizenz werden maximal " & maxRows.ToString() & " Datensätze verarbeitet." & vbCrLf & vbCrLf &
                        "Bei PDF-Dateien zählt jede ausgewählte Seite in der Regel als eigener Datensatz.",
                        "Lizenzlimit", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Await RunOcrPipelineAsync(fileItems, "Ordnerverarbeitung")

        ' The preview tab opens only after the awaited pipeline returns; the scanner path does not
        ' switch tabs.
        TabControl1.SelectedTab = tabPreview
    End Sub

End Class
