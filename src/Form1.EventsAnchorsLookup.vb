' Handles the main form's events for export options, source folder selection, scan cancellation
' and menus, saving most choices to My.Settings and, where allowed, to the current profile through
' SaveCurrentProfileIfAllowed. It also locates a document's reference anchor. The anchor's stored
' template and the page are downscaled and turned to gray. A coarse-then-fine
' sum-of-absolute-differences search then finds the template near its expected spot, and its
' distance from the stored position becomes an offset that ApplyOffsetToRectangle can add to
' rectangles. Lookup fields read CSV files, optionally chosen by wildcard, into row dictionaries
' cached in lookupCsvCache, and a field's key value picks the first matching row's return column.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.Json
Imports System.Math
Imports ClosedXML.Excel
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Drawing.Imaging


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The trimmed, lowercased combo text decides the panels: only "csv" and "html-vorlage" (in any
    ''' case) show their option panel, and any other format hides both. The selected index goes to
    ''' My.Settings first, then the profile is saved, and the export button tooltip is rebuilt last
    ''' from the new state.
    ''' </summary>
    Private Sub cmbExportFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbExportFormat.SelectedIndexChanged

        Dim format = Me.cmbExportFormat.Text.Trim.ToLowerInvariant()

        Me.Panel_export_csv_options.Visible = (format = "csv")
        Me.Panel_export_html_options.Visible = (format = "html-vorlage")


        My.Settings.cmbExportFormat = cmbExportFormat.SelectedIndex
        My.Settings.Save()

        Me.SaveCurrentProfileIfAllowed()

        ' Tooltip für den Export-Button aktualisieren
        ToolTip1.SetToolTip(btnExport, BuildExportTooltipText())

    End Sub

    Private Sub btnCancelScan_Click(sender As Object, e As EventArgs) Handles btnCancelScan.Click

        ' Asks only when a cancellation source exists and a scan is flagged as running. Cancel
        ' only signals the token, so the scan ends when its own code observes it, while the cancel
        ' button and progress panel are hidden right away.
        If Me.scanCts IsNot Nothing AndAlso Me.isScanRunning = True Then
            Dim answer = MessageBox.Show("Soll die laufende Verarbeitung wirklich abgebrochen werden?",
                                       "Verarbeitung abbrechen", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If answer = DialogResult.Yes Then
                scanCts.Cancel()
                btnCancelScan.Visible = False
                Panel_process_info.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets an OpenFileDialog act as a folder picker: with the unmatched "*.folder" filter and
    ''' CheckFileExists and ValidateNames off, the user can confirm inside a folder with any file
    ''' name, and only the directory part of that name is returned. Gives "" on cancel or when no
    ''' directory can be derived; initialPath is used only if it exists.
    ''' </summary>
    Private Function BrowseForFolderWithOpenFileDialog(initialPath As String) As String

        Using ofd As New OpenFileDialog()
            ofd.Title = "Quellverzeichnis auswählen"
            ofd.Filter = "Ordner auswählen|*.folder"
            ofd.CheckFileExists = False
            ofd.CheckPathExists = True
            ofd.ValidateNames = False
            ofd.DereferenceLinks = True
            ofd.Multiselect = False


            If Not String.IsNullOrWhiteSpace(initialPath) AndAlso Directory.Exists(initialPath) Then
                ofd.InitialDirectory = initialPath
            End If

            If ofd.ShowDialog() <> DialogResult.OK Then
                Return ""
            End If

            ' If the user confirms "x" while in D:\Scans, FileName is D:\Scans\x and this yields
            ' D:\Scans; for a root path GetDirectoryName yields Nothing, which the next check
            ' turns into "".
            Dim folder = Path.GetDirectoryName(ofd.FileName)

            If String.IsNullOrWhiteSpace(folder) Then
                Return ""
            End If

            Return folder
        End Using

    End Function


    Private Sub btnBrowseFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseFolder.Click

        ' The trimmed current text seeds the picker; the text box is replaced and the folder info
        ' refreshed only when a folder was actually chosen.
        Dim selectedFolder = BrowseForFolderSmart(Me.txtFolder.Text.Trim, Me)

        If Not String.IsNullOrWhiteSpace(selectedFolder) Then
            Me.txtFolder.Text = selectedFolder
            UpdateFolderUi()
        End If

    End Sub

    Private Sub btnOpenFolderInExplorer_Click(sender As Object, e As EventArgs) Handles btnOpenFolderInExplorer.Click

        Dim folderPath As String = Me.txtFolder.Text.Trim()

        If String.IsNullOrWhiteSpace(folderPath) Then
            MessageBox.Show("Es wurde kein Ordnerpfad angegeben.",
                        "Ordner öffnen",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
            Exit Sub
        End If

        If Not Directory.Exists(folderPath) Then
            MessageBox.Show("Der angegebene Ordner wurde nicht gefunden:" & vbCrLf & vbCrLf & folderPath,
                        "Ordner öffnen",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
            Exit Sub
        End If

        Try
            ' The quotes keep a path with spaces as a single argument to explorer.exe.
            Process.Start("explorer.exe", """" & folderPath & """")
        Catch ex As Exception
            MessageBox.Show("Der Ordner konnte nicht im Explorer geöffnet werden:" & vbCrLf & vbCrLf & ex.Message,
                        "Ordner öffnen",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the first qualifying Tesseract folder in My.Settings.TesseractPath and returns at
    ''' once. The tessdata folder next to the executable must hold tesseract.exe and its own
    ''' tessdata subfolder, while the standard locations accept either tesseract.exe or
    ''' deu.traineddata. When nothing matches, the stored path stays as it was.
    ''' </summary>
    Private Sub TryAutoDetectTesseract()

        ' 1. Der einfachste Weg (Eigener Ordner neben der EXE)
        Dim localPath As String = Application.StartupPath & "\tessdata"
        If IO.File.Exists(IO.Path.Combine(localPath, "tesseract.exe")) AndAlso
                         IO.Directory.Exists(IO.Path.Combine(localPath, "tessdata")) Then
            My.Settings.TesseractPath = localPath
            My.Settings.Save()
            Return
        End If

        ' 2. Versuche typische Standardpfade (vereinfacht)
        Dim commonPaths As New List(Of String) From {
                            "C:\Program Files\Tesseract-OCR",
                            "C:\Program Files (x86)\Tesseract-OCR",
                            Application.StartupPath & "\tessdata"
                        }

        For Each path As String In commonPaths

            ' Or does not short-circuit, so both files are probed; either one is enough to accept
            ' the folder.
            If IO.File.Exists(IO.Path.Combine(path, "tesseract.exe")) Or IO.File.Exists(IO.Path.Combine(path, "deu.traineddata")) Then
                My.Settings.TesseractPath = path
                My.Settings.Save()
                Return
            End If

        Next

        If String.IsNullOrWhiteSpace(My.Settings.TesseractPath) Then
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the folder exists and holds deu.traineddata directly inside it. A
    ''' missing folder shows a warning listing what is absent and where to change the path, and a
    ''' folder without that file shows a short message; both cases return False.
    ''' </summary>
    Private Function ValidateTesseractPath(tessPath As String) As Boolean
        If Not Directory.Exists(tessPath) Then
            Dim missingItems As New List(Of String)
            If Not Directory.Exists(tessPath) Then
                missingItems.Add("- Der Ordner existiert nicht")
            Else
                If Not File.Exists(Path.Combine(tessPath, "tesseract.exe")) Then missingItems.Add("- 'tesseract.exe' fehlt")
                If Not Directory.Exists(Path.Combine(tessPath, "tessdata")) Then
                    missingItems.Add("- Ordner 'tessdata' fehlt")
                ElseIf Not File.Exists(Path.Combine(tessPath, "tessdata\deu.traineddata")) Then
                    missingItems.Add("- 'deu.traineddata' fehlt")
                End If
            End If

            MessageBox.Show("Tesseract-Konfiguration ist nicht korrekt:" & vbCrLf & vbCrLf &
                            String.Join(vbCrLf, missingItems) & vbCrLf & vbCrLf &
                            "Bitte überprüfen Sie den Pfad unter:" & vbCrLf & "Einstellungen → Tesseract-Pfad",
                            "Tesseract-Fehler", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        If Not IO.File.Exists(Path.Combine(tessPath, "deu.traineddata")) Then
            MessageBox.Show("Im Tesseract-Pfad wurde keine deu.traineddata gefunden")
            Return False
        End If

        Return True
    End Function

    Private Sub LizenzAktivierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LizenzAktivierenToolStripMenuItem.Click

        ' Opened modeless with Show, so the main form stays usable, unlike the About dialog, which
        ' uses ShowDialog.
        Dim licenseForm As New frmLicense
        licenseForm.Show()

    End Sub


    Private Sub ZeilennummerAlsSpalteAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Click

        ' Checked is read after the click, so the setting stores the item's state as it is once
        ' the click has been handled.
        My.Settings.Tabellarias = Me.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Checked
        My.Settings.Save()

    End Sub

    Private Sub DateinameAlsSpalteAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DateinameAlsSpalteAnzeigenToolStripMenuItem.Click

        My.Settings.DateinameAlsSpalteAnzeigen = Me.DateinameAlsSpalteAnzeigenToolStripMenuItem.Checked
        My.Settings.Save()

    End Sub

    Private Sub cmbCsvSeparator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCsvSeparator.SelectedIndexChanged

        ' Stores the separator text itself, not the index.
        My.Settings.cmbCsvSeparator = Me.cmbCsvSeparator.Text
        My.Settings.Save()

        Me.SaveCurrentProfileIfAllowed()

    End Sub

    Private Sub chkCsvQuotes_CheckedChanged(sender As Object, e As EventArgs) Handles chkCsvQuotes.CheckedChanged

        My.Settings.chkCsvQuotes = Me.chkCsvQuotes.Checked
        My.Settings.Save()

        Me.SaveCurrentProfileIfAllowed()

    End Sub

    Private Sub chkExportSysColumn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chkExportSysColumn.SelectedIndexChanged

        ' Only the profile is updated here; no My.Settings entry is written for this control, and
        ' the same holds for the two handlers below.
        Me.SaveCurrentProfileIfAllowed()

    End Sub

    ''' <summary>
    ''' Runs on Leave, not on every keystroke, so the profile is saved once when editing of the
    ''' export folder ends.
    ''' </summary>
    Private Sub txtCSV_export_Folder_Leave(sender As Object, e As EventArgs) Handles txtCSV_export_Folder.Leave

        Me.SaveCurrentProfileIfAllowed()

    End Sub

    Private Sub chkSaveFieldImages_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveFieldImages.CheckedChanged

        Me.SaveCurrentProfileIfAllowed()

    End Sub

    Private Sub ProgrammEinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgrammEinstellungenToolStripMenuItem.Click

        Dim frm_programm_settings As New program_settings

        frm_programm_settings.Show()

    End Sub

    ''' <summary>
    ''' Rebuilds customFormats from the JSON file named in My.Settings.custom_formats_json_path.
    ''' Because the dictionary is cleared first, a missing file, a null list or an error while
    ''' deserializing leaves it empty instead of keeping the previous set. Keys are trimmed,
    ''' lowercased names, blank names are skipped and the first of several equal names wins, e.g.
    ''' "IBAN" and " iban " both map to "iban" and only the first is kept.
    ''' </summary>
    Private Sub LoadCustomFormats()

        customFormats.Clear()

        Dim jsonPath As String = My.Settings.custom_formats_json_path

        If IO.File.Exists(jsonPath) Then
            Try
                ' The detected encoding is passed to ReadAllText so the JSON text is decoded with
                ' it, not with a fixed default.
                Dim encoding As Encoding = file_encoding_detection.DetectTextEncoding(jsonPath)

                Dim jsonText As String = IO.File.ReadAllText(jsonPath, encoding)

                Dim definitions As List(Of CustomFormatDefinition) =
                JsonSerializer.Deserialize(Of List(Of CustomFormatDefinition))(jsonText)

                If definitions Is Nothing Then Exit Sub

                For Each item In definitions
                    If String.IsNullOrWhiteSpace(item.Name) Then Continue For

                    Dim key As String = item.Name.Trim.ToLowerInvariant

                    If Not customFormats.ContainsKey(key) Then
                        customFormats.Add(key, item)
                    End If
                Next

            Catch ex As Exception
                ' The hint concerns regex patterns, where a single backslash such as \d is an
                ' invalid JSON escape and makes deserialization throw.
                MessageBox.Show("Benutzerdefinierte Formate konnten nicht geladen werden." & vbCrLf & vbCrLf &
                            ex.Message & vbCrLf & vbCrLf &
                            "Hinweis: In JSON müssen Regex-Backslashes doppelt geschrieben werden, z. B. \\d oder \\.",
                            "JSON-Fehler", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Public entry point so code outside this form can trigger a fresh load of the custom formats.
    ''' </summary>
    Public Sub ReloadCustomFormats()

        LoadCustomFormats()

    End Sub


    Private Sub Form1_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        Dim folder = Me.txtFolder.Text.Trim()

        ' Only an existing folder is remembered, so a blank or mistyped path at closing does not
        ' replace the last valid one.
        If Not String.IsNullOrWhiteSpace(folder) AndAlso Directory.Exists(folder) Then
            My.Settings.last_txtFolder_path = folder
            My.Settings.Save()
        End If

    End Sub

    Private Sub TorroRixToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TorroRixToolStripMenuItem.Click


        Dim frm_About As New frmAbout

        frm_About.ShowDialog(Me)


    End Sub

    Private Sub btnProfileManager_Click(sender As Object, e As EventArgs) Handles btnProfileManager.Click

        Using frm As New frmProfileManager()

            ' On OK the profile list is refreshed before the chosen name is set and loaded, so the
            ' combo already contains any profile added in the manager.
            If frm.ShowDialog(Me) = DialogResult.OK Then
                RefreshProfilesList()

                Me.cmbProfiles.Text = frm.SelectedProfileName
                LoadSelectedProfileFromCombo()

            End If

        End Using

    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Recomputes the top area layout on every resize.
        AdjustTopLayout()


    End Sub

    Private Sub txtFolder_TextChanged(sender As Object, e As EventArgs) Handles txtFolder.TextChanged

        UpdateFolderUi()

    End Sub

    Private Sub txtFolder_Leave(sender As Object, e As EventArgs) Handles txtFolder.Leave

        UpdateFolderUi()

    End Sub

    ''' <summary>
    ''' The explorer button starts disabled and is enabled only for an existing folder.
    ''' lblFolderInfo shows either why no folder is usable or how many supported files
    ''' GetSupportedFiles finds, with singular or plural wording and a note when subfolders are
    ''' included.
    ''' </summary>
    Private Sub UpdateFolderUi()

        Dim folder As String = Me.txtFolder.Text.Trim()
        btnOpenFolderInExplorer.Enabled = False

        lblFolderInfo.Text = ""

        If String.IsNullOrWhiteSpace(folder) Then
            lblFolderInfo.Text = "Kein Quellverzeichnis ausgewählt"
            Exit Sub
        End If

        If Not Directory.Exists(folder) Then
            lblFolderInfo.Text = "Ordner nicht gefunden"
            Exit Sub
        End If

        btnOpenFolderInExplorer.Enabled = True

        Try
            Dim includeSubfolders As Boolean = False

            ' The null check lets this run even when the checkbox is not yet created; subfolders
            ' are then left out.
            If chkIncludeSubfolders IsNot Nothing Then
                includeSubfolders = chkIncludeSubfolders.Checked
            End If

            Dim filesCount = GetSupportedFiles(folder, includeSubfolders).Count

            If filesCount = 1 Then
                If includeSubfolders Then
                    lblFolderInfo.Text = "1 unterstützte Datei gefunden (inkl. Unterordner)"
                Else
                    lblFolderInfo.Text = "1 unterstützte Datei gefunden"
                End If
            Else
                If includeSubfolders Then
                    lblFolderInfo.Text = filesCount.ToString() & " unterstützte Dateien gefunden (inkl. Unterordner)"
                Else
                    lblFolderInfo.Text = filesCount.ToString() & " unterstützte Dateien gefunden"
                End If
            End If

        Catch ex As Exception
            ' If enumerating the files throws, the label still reports that the folder exists.
            lblFolderInfo.Text = "Ordner vorhanden, Inhalt konnte nicht gelesen werden"
        End Try

    End Sub

    ''' <summary>
    ''' Returns how far the anchor template has moved on this page, in original pixels, or
    ''' Point.Empty when the anchor is missing, disabled or without an image, or any step throws.
    ''' Example: anchor X=1000, SearchMarginX=100, template width 200 and factor 4 give a search
    ''' rectangle starting at 225 and 100 wide; a best match at 230 scales back to 920, so the X
    ''' offset is -80.
    ''' </summary>
    Private Function ComputeDocumentOffset(source As Bitmap, anchor As ReferenceAnchorDefinition) As Point

        If anchor Is Nothing OrElse Not anchor.IsEnabled Then
            Return Point.Empty
        End If

        If String.IsNullOrWhiteSpace(anchor.TemplateImageBase64) Then
            Return Point.Empty
        End If

        Try
            Using templateBmp = Base64ToBitmap(anchor.TemplateImageBase64)

                If templateBmp Is Nothing Then
                    Return Point.Empty
                End If

                ' A 2480x3508 page uses 4 and becomes 620x877; a 1000x1500 page is under 1200
                ' wide, uses 2 and becomes 500x750. Math.Max(1, ...) keeps tiny images at least
                ' one pixel in size.
                Dim downsampleFactor As Integer = 4

                If source.Width < 1200 OrElse source.Height < 1200 Then
                    downsampleFactor = 2
                End If

                Using sourceSmall As New Bitmap(Math.Max(1, source.Width \ downsampleFactor),
                                                Math.Max(1, source.Height \ downsampleFactor))

                    Using g As Graphics = Graphics.FromImage(sourceSmall)
                        g.DrawImage(source, New Rectangle(0, 0, sourceSmall.Width, sourceSmall.Height))
                    End Using

                    Using templateSmall As New Bitmap(Math.Max(1, templateBmp.Width \ downsampleFactor),
                                                      Math.Max(1, templateBmp.Height \ downsampleFactor))

                        Using g2 As Graphics = Graphics.FromImage(templateSmall)
                            g2.DrawImage(templateBmp, New Rectangle(0, 0, templateSmall.Width, templateSmall.Height))
                        End Using

                        ' Negative margins count as zero, and left and top are clamped at 0 after
                        ' scaling; the rectangle is in downscaled pixels, like the gray matrices
                        ' it is used with.
                        Dim searchRect As New Rectangle(
                        Math.Max(0, (anchor.X - Math.Max(0, anchor.SearchMarginX)) \ downsampleFactor),
                        Math.Max(0, (anchor.Y - Math.Max(0, anchor.SearchMarginY)) \ downsampleFactor),
                        Math.Max(1, (templateBmp.Width + Math.Max(0, anchor.SearchMarginX) * 2) \ downsampleFactor),
                        Math.Max(1, (templateBmp.Height + Math.Max(0, anchor.SearchMarginY) * 2) \ downsampleFactor)
                    )

                        searchRect = MakeSafeRectangle(searchRect, sourceSmall.Width, sourceSmall.Height)

                        Dim sourceGray = BitmapToGrayMatrix(sourceSmall)
                        Dim templateGray = BitmapToGrayMatrix(templateSmall)

                        Dim bestPoint = FindBestTemplateMatchFast(sourceGray, templateGray, searchRect)

                        ' Scaling back multiplies by the factor, so the found position is only as
                        ' fine as one downscaled pixel, 4 or 2 original pixels.
                        Dim offsetInSmallSpace As Point = bestPoint
                        Dim offsetInOriginalSpace As New Point(offsetInSmallSpace.X * downsampleFactor,
                                                           offsetInSmallSpace.Y * downsampleFactor)

                        ' Subtracting the stored anchor position gives the displacement; a
                        ' template found exactly at X,Y with X and Y divisible by the factor
                        ' yields (0, 0).
                        Return New Point(offsetInOriginalSpace.X - anchor.X,
                                         offsetInOriginalSpace.Y - anchor.Y)

                    End Using
                End Using
            End Using
        Catch
            ' Any failure, such as invalid Base64 or image data, ends as a zero offset instead of
            ' propagating.
            Return Point.Empty
        End Try

    End Function

    ''' <summary>
    ''' The decoded image is copied into a new Bitmap because an Image loaded from a stream needs
    ''' that stream open, and the stream is disposed on return. Invalid Base64 throws a
    ''' FormatException, which ComputeDocumentOffset catches.
    ''' </summary>
    Private Function Base64ToBitmap(base64 As String) As Bitmap
        If String.IsNullOrWhiteSpace(base64) Then Return Nothing

        Dim bytes() As Byte = Convert.FromBase64String(base64)

        Using ms As New MemoryStream(bytes)
            Using img As Image = Image.FromStream(ms)
                Return New Bitmap(img)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Builds an [x, y]-indexed gray matrix with the 0.299/0.587/0.114 luma weights; e.g. pure red
    ''' (255, 0, 0) gives 76.245, stored as 76. The weights sum to 1, so the clamp only guards the
    ''' byte conversion.
    ''' </summary>
    Private Function BitmapToGrayMatrix(bmp As Bitmap) As Byte(,)

        Dim result(bmp.Width - 1, bmp.Height - 1) As Byte

        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                Dim c As Color = bmp.GetPixel(x, y)
                Dim gray As Integer = CInt(c.R * 0.299 + c.G * 0.587 + c.B * 0.114)
                result(x, y) = CByte(Math.Max(0, Math.Min(255, gray)))
            Next
        Next

        Return result

    End Function

    ''' <summary>
    ''' Returns the top-left placement of the template with the smallest sum of absolute gray
    ''' differences inside searchRect. A coarse pass tries every second position with every second
    ''' pixel, then a fine pass scores the full template at every position within 2 of the coarse
    ''' winner. maxX and maxY are the last starts that keep the template inside both searchRect and
    ''' the source; e.g. Right 325 and template width 50 give maxX 275, so coarse X runs 225, 227,
    ''' ..., 275.
    ''' </summary>
    Private Function FindBestTemplateMatchFast(sourceGray(,) As Byte,
                                           templateGray(,) As Byte,
                                           searchRect As Rectangle) As Point

        Dim sourceWidth As Integer = sourceGray.GetLength(0)
        Dim sourceHeight As Integer = sourceGray.GetLength(1)
        Dim templateWidth As Integer = templateGray.GetLength(0)
        Dim templateHeight As Integer = templateGray.GetLength(1)

        Dim maxX As Integer = Math.Min(searchRect.Right - templateWidth, sourceWidth - templateWidth)
        Dim maxY As Integer = Math.Min(searchRect.Bottom - templateHeight, sourceHeight - templateHeight)

        ' Starting at Long.MaxValue means the first scored position always wins and the scorer
        ' cannot stop early on it.
        Dim overallBestScore As Long = Long.MaxValue
        Dim overallBestPoint As New Point(searchRect.X, searchRect.Y)

        ' Math.Max keeps at least the rectangle's start when maxY or maxX lies before it.
        For yStart As Integer = searchRect.Y To Math.Max(searchRect.Y, maxY) Step 2
            For xStart As Integer = searchRect.X To Math.Max(searchRect.X, maxX) Step 2

                ' The best score so far is passed so the scorer can stop once this placement is
                ' already worse; such a partial score is above the best and never replaces it.
                Dim score As Long = ComputeTemplateDifferenceScoreFast(sourceGray, templateGray, xStart, yStart, 2, overallBestScore)

                If score < overallBestScore Then
                    overallBestScore = score
                    overallBestPoint = New Point(xStart, yStart)
                End If

            Next
        Next

        ' Example: coarse winner (241, 87) in a rectangle starting at (225, 80) gives a fine
        ' window of x 239 to 243 and y 85 to 89, each end also clamped to searchRect and
        ' maxX/maxY.
        Dim refineXStart As Integer = Math.Max(searchRect.X, overallBestPoint.X - 2)
        Dim refineYStart As Integer = Math.Max(searchRect.Y, overallBestPoint.Y - 2)
        Dim refineXEnd As Integer = Math.Min(maxX, overallBestPoint.X + 2)
        Dim refineYEnd As Integer = Math.Min(maxY, overallBestPoint.Y + 2)
        ' Full-sampled sums are only comparable with each other, so the refine pass starts afresh.
        overallBestScore = Long.MaxValue

        For yStart As Integer = refineYStart To refineYEnd
            For xStart As Integer = refineXStart To refineXEnd
                Dim score As Long = ComputeTemplateDifferenceScoreFast(sourceGray, templateGray, xStart, yStart, 1, overallBestScore)

                If score < overallBestScore Then
                    overallBestScore = score
                    overallBestPoint = New Point(xStart, yStart)
                End If
            Next
        Next

        Return overallBestPoint
    End Function

    ''' <summary>
    ''' Sums absolute gray differences between the template and the source placed at (startX,
    ''' startY), taking every sampleStep-th pixel in both directions, so step 2 reads about a
    ''' quarter of the pixels. Returns a partial sum as soon as it exceeds currentBest; indices are
    ''' not checked, so the caller must keep the template inside the source.
    ''' </summary>
    Private Function ComputeTemplateDifferenceScoreFast(sourceGray(,) As Byte,
                                                    templateGray(,) As Byte,
                                                    startX As Integer,
                                                    startY As Integer,
                                                    sampleStep As Integer,
                                                    currentBest As Long) As Long

        Dim sum As Long = 0

        For y As Integer = 0 To templateGray.GetLength(1) - 1 Step sampleStep
            For x As Integer = 0 To templateGray.GetLength(0) - 1 Step sampleStep

                sum += Math.Abs(CInt(sourceGray(startX + x, startY + y)) - CInt(templateGray(x, y)))

                ' Schnellabbruch: wenn schon schlechter als beste bisher, dann raus
                If sum > currentBest Then
                    Return sum
                End If

            Next
        Next

        Return sum
    End Function

    ''' <summary>
    ''' Shifts a rectangle by the anchor offset and keeps its size; e.g. (500, 300, 200, 50) with
    ''' offset (-80, 12) becomes (420, 312, 200, 50).
    ''' </summary>
    Private Function ApplyOffsetToRectangle(rect As Rectangle, offset As Point) As Rectangle
        Return New Rectangle(rect.X + offset.X,
                         rect.Y + offset.Y,
                         rect.Width,
                         rect.Height)
    End Function
    ''' <summary>
    ''' Builds the lookupCsvCache key from path, separator and header flag, lowercased so the case
    ''' of the path does not matter. A null path counts as empty and a null separator as ";" in the
    ''' key only; e.g. "D:\Lists\A.csv", Nothing and True give "d:\lists\a.csv|;|true".
    ''' </summary>
    Private Function BuildLookupCacheKey(filePath As String, separator As String, hasHeader As Boolean) As String
        Return (If(filePath, "").Trim & "|" & If(separator, ";") & "|" & hasHeader.ToString()).ToLowerInvariant
    End Function

    ''' <summary>
    ''' Only * and ? count as wildcards; the argument must not be Nothing.
    ''' </summary>
    Private Function IsWildcardPath(path As String) As Boolean
        Return path.Contains("*") OrElse path.Contains("?")
    End Function

    ''' <summary>
    ''' Expands a path whose file name part holds wildcards, e.g. "D:\Lists\part*.csv" into the
    ''' matching files in D:\Lists, sorted case-insensitively so they are merged in a fixed order.
    ''' Wildcards in the directory part make Directory.Exists fail, and any exception also leaves
    ''' the list empty.
    ''' </summary>
    Private Function ResolveWildcardFiles(path1 As String) As List(Of String)

        Dim resultFiles As New List(Of String)

        Try
            Dim dirName As String = Path.GetDirectoryName(path1)
            Dim fileName As String = Path.GetFileName(path1)

            If String.IsNullOrWhiteSpace(dirName) OrElse String.IsNullOrWhiteSpace(fileName) Then
                Return resultFiles
            End If

            If Not Directory.Exists(dirName) Then
                Return resultFiles
            End If

            Dim foundFiles() As String = Directory.GetFiles(dirName, fileName)

            ' Feste, nachvollziehbare Reihenfolge
            resultFiles = foundFiles _
            .OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase) _
            .ToList()

        Catch
            ' Bewusst leise behandeln
        End Try

        Return resultFiles

    End Function


    ''' <summary>
    ''' Loads one CSV file, or every file a wildcard path matches, into rows keyed "__row_0",
    ''' "__row_1", ... with the counter running on across files; each row maps column name to
    ''' trimmed cell text case-insensitively. Results are stored under BuildLookupCacheKey,
    ''' including empty tables for a blank path, a missing file or an unmatched wildcard, so later
    ''' calls with the same arguments skip the disk. A file that fails to read is logged and
    ''' skipped, and rows from other files are kept.
    ''' </summary>
    Private Function GetLookupCsvTable(filePath As String,
                                       separator As String,
                                       hasHeader As Boolean) As Dictionary(Of String, Dictionary(Of String, String))

        Dim cacheKey As String = BuildLookupCacheKey(filePath, separator, hasHeader)

        If lookupCsvCache.ContainsKey(cacheKey) Then
            ' The cached table is returned as the same instance, so all callers share it.
            Return lookupCsvCache(cacheKey)
        End If

        Dim table As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

        If String.IsNullOrWhiteSpace(filePath) Then
            lookupCsvCache(cacheKey) = table
            Return table
        End If

        ' -----------------------------------------------------------------------------------
        ' Loader kann eine einzelne Datei oder mehrere Dateien über Wildcard verarbeiten
        ' -----------------------------------------------------------------------------------
        Dim filesToRead As New List(Of String)

        If IsWildcardPath(filePath) Then

            filesToRead = ResolveWildcardFiles(filePath)

            If filesToRead.Count = 0 Then
                AppendLog("Lookup-Wildcard: keine Dateien gefunden: " & filePath)
                lookupCsvCache(cacheKey) = table
                Return table
            End If

        Else

            If Not File.Exists(filePath) Then
                lookupCsvCache(cacheKey) = table
                Return table
            End If

            filesToRead.Add(filePath)

        End If

        ' -------------------------------------------
        ' Loader iteriert über alle gefundenen Dateien
        ' -------------------------------------------
        Dim rowCounter As Integer = 0
        ' Holds the first file's headers and serves only to log files whose column count differs;
        ' each file's rows are keyed by that file's own headers.
        Dim headers() As String = Nothing

        For Each path In filesToRead

            Try
                Dim rows As List(Of String()) = ReadDelimitedFile(path, separator, hasHeader, "utf-8")

                If rows Is Nothing OrElse rows.Count = 0 Then
                    Continue For
                End If

                Dim currentHeaders() As String
                Dim startRowIndex As Integer = 0

                If hasHeader Then
                    currentHeaders = rows(0).Select(Function(h) If(h, "").Trim).ToArray
                    startRowIndex = 1

                Else

                    ' Without a header row, names come from the first row's length: three cells
                    ' give Spalte1, Spalte2 and Spalte3.
                    currentHeaders = Enumerable.Range(1, rows(0).Length).Select(Function(i) "Spalte" & i.ToString).ToArray
                End If

                ' Prüfung: Sind dl Headars identisch?
                If headers Is Nothing Then
                    headers = currentHeaders
                Else
                    If headers.Length <> currentHeaders.Length Then
                        ' Nicht unterbrechen, maximal warnen
                        AppendLog("Lookup-Wildcard Hinweis: Abweichende Spaltenanzahl in Datei '" & path & "'")
                    End If
                End If

                For i As Integer = startRowIndex To rows.Count - 1

                    Dim dataRow() As String = rows(i)

                    If dataRow Is Nothing OrElse dataRow.Length = 0 Then
                        Continue For
                    End If

                    Dim rowDict As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

                    ' Cells beyond the header count are dropped and missing ones become ""; with
                    ' duplicate header names the later column overwrites the earlier one.
                    For colIndex As Integer = 0 To currentHeaders.Length - 1

                        Dim cellValue As String = ""

                        If colIndex < dataRow.Length Then
                            cellValue = If(dataRow(colIndex), "").Trim
                        End If

                        rowDict(currentHeaders(colIndex)) = cellValue
                    Next

                    Dim rowKey As String

                    ' Rows are keyed by a running counter, not by content, so rows with equal key
                    ' values from one or several files are all kept.
                    rowKey = "__row_" & rowCounter.ToString
                    table(rowKey) = rowDict

                    rowCounter += 1

                Next

            Catch ex As Exception
                AppendLog("Fehler beim Laden der Lookup-Datei '" & path & "': " & ex.Message)

            End Try

        Next

        lookupCsvCache(cacheKey) = table

        Return table

    End Function

    ''' <summary>
    ''' Resolves a lookup field from an already resolved key field: the normalized key value is
    ''' compared case-insensitively with the normalized key column of each cached row. The first
    ''' matching row decides, returning its return column or "" if that row lacks it, without
    ''' looking at further rows. Missing settings, a missing or blank key value or no match also
    ''' give "".
    ''' </summary>
    Private Function ResolveLookupCsvValue(field As FieldDefinition,
                                       resolvedFieldValues As Dictionary(Of String, String)) As String

        NormalizeField(field)

        If String.IsNullOrWhiteSpace(field.LookupFilePath) Then Return ""

        If String.IsNullOrWhiteSpace(field.LookupKeyField) Then Return ""

        If String.IsNullOrWhiteSpace(field.LookupKeyColumnName) Then Return ""

        If String.IsNullOrWhiteSpace(field.LookupReturnField) Then Return ""

        ' The key field's value has to be in resolvedFieldValues already; otherwise the result is
        ' empty.
        If resolvedFieldValues Is Nothing OrElse
       resolvedFieldValues.ContainsKey(field.LookupKeyField) = False Then
            Return ""
        End If

        Dim key As String = NormalizeLookupKey(resolvedFieldValues(field.LookupKeyField))

        If String.IsNullOrWhiteSpace(key) Then Return ""

        ' Only the parsed file is cached; the rows are still scanned one by one on every call.
        Dim csvTable = GetLookupCsvTable(field.LookupFilePath, field.LookupSeparator, field.LookupHasHeader)

        For Each rowDict In csvTable.Values

            ' NormalizeLookupKey is applied to both sides, so the field value and the cell are
            ' compared in the same normalized form.
            If rowDict.ContainsKey(field.LookupKeyColumnName) AndAlso
           String.Equals(NormalizeLookupKey(rowDict(field.LookupKeyColumnName)),
                         key,
                         StringComparison.OrdinalIgnoreCase) Then

                If rowDict.ContainsKey(field.LookupReturnField) Then
                    Return rowDict(field.LookupReturnField)
                Else
                    Return ""
                End If
            End If

        Next

        Return ""

    End Function


    ''' <summary>
    ''' Shows the file in the preview control; the clone outlives the loaded bitmap, which is
    ''' disposed at End Using. A blank path, a missing file or a load error leaves the current
    ''' preview unchanged.
    ''' </summary>
    Private Sub ShowDocumentPreview(filePath As String)

        If String.IsNullOrWhiteSpace(filePath) Then Exit Sub
        If Not File.Exists(filePath) Then Exit Sub

        Try
            Using loadedBmp = LoadImage(filePath)
                Me.picDocumentPreview.PreviewBitmap = CType(loadedBmp.Clone, Bitmap)
                Me.picDocumentPreview.EnableBuiltInPan = True
            End Using
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted is raised only by user interaction, so setting the combo text from
    ''' code, as after the profile manager, does not load the profile a second time.
    ''' </summary>
    Private Sub cmbProfiles_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbProfiles.SelectionChangeCommitted

        LoadSelectedProfileFromCombo()

    End Sub

    Private Sub cmbProfiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProfiles.SelectedIndexChanged

    End Sub


    Private Sub OnlineHilfeErsteSchritteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnlineHilfeErsteSchritteToolStripMenuItem.Click

        ' UseShellExecute is needed to open a web address in the default browser, since it
        ' defaults to False on .NET Core and later.
        Process.Start(New ProcessStartInfo With {
            .FileName = "https://help.example/multifield-ocr2data-anleitung-erste-schritte/",
            .UseShellExecute = True
        })

    End Sub

    Private Sub chkSmartOcrRetry_CheckedChanged(sender As Object, e As EventArgs) Handles chkSmartOcrRetry.CheckedChanged

        ' The setting is written only when the checkbox exists.
        If chkSmartOcrRetry IsNot Nothing Then
            My.Settings.EnableSmartOcrRetry = Me.chkSmartOcrRetry.Checked
            My.Settings.Save()
        End If

    End Sub

End Class
