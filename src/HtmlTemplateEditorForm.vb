' A dialog for editing an HTML template's text. It picks or saves the template file, sets the
' output file-name pattern, inserts placeholders and previews the result in a WebView2 control.
' The constructor fills in the template path and pattern from its arguments, then from
' My.Settings, then from a built-in default, and loads that file into the editor. Every successful
' save, file pick or close calls SaveEditorSettings, which stores the path and pattern back in
' My.Settings. The placeholder list is captured once and feeds the list box, the default-template
' builders and the preview substitution.
Imports System.IO
Imports Microsoft.Web.WebView2.Core
Imports System.Text

Public Class HtmlTemplateEditorForm

    ''' <summary>
    ''' Built once in the constructor from the caller's sequence. It is never Nothing, because a
    ''' Nothing argument becomes an empty list. Order and duplicates are kept as given.
    ''' </summary>
    Private ReadOnly _placeholders As List(Of String)

    ''' <summary>
    ''' The getter trims the text box. The setter stores Nothing as an empty string and refreshes
    ''' the status label, so each assignment also updates the visible status.
    ''' </summary>
    Public Property TemplatePath As String
        Get
            Return txtTemplatePath.Text.Trim()
        End Get
        Set(value As String)
            txtTemplatePath.Text = If(value, "")
            UpdateTemplateStatus()
        End Set
    End Property

    ''' <summary>
    ''' A blank or whitespace assignment falls back to the default pattern. The getter can still
    ''' return an empty string if the user clears the box, and BuildFileNamePreview handles that
    ''' case.
    ''' </summary>
    Public Property FileNamePattern As String
        Get
            Return txtFileNamePattern.Text.Trim()
        End Get
        Set(value As String)
            ' Changing the text raises txtFileNamePattern_TextChanged, so the preview label
            ' follows every assignment that changes the text.
            txtFileNamePattern.Text = If(String.IsNullOrWhiteSpace(value), "Dokument_{{Index}}_{{Datei}}.html", value)
        End Set
    End Property

    ''' <summary>
    ''' Fallback order for both values is the argument, then My.Settings, then empty (template) or
    ''' the default pattern. For example, an empty argument with an empty stored path leaves
    ''' TemplatePath empty and the status reads that no template is selected.
    ''' </summary>
    Public Sub New(placeholders As IEnumerable(Of String), Optional ctemplatePath As String = "", Optional fileNamePattern As String = "")
        InitializeComponent()

        _placeholders = If(placeholders, Enumerable.Empty(Of String)()).ToList()
        lstPlaceholders.Items.Clear()
        ' ListBox.Items.AddRange takes an Object array, hence the Cast before ToArray.
        lstPlaceholders.Items.AddRange(_placeholders.Cast(Of Object)().ToArray())

        Dim templateCandidate As String = ctemplatePath
        If String.IsNullOrWhiteSpace(templateCandidate) Then
            ' Any exception while reading the stored setting is swallowed and treated as no stored
            ' value.
            Try
                templateCandidate = My.Settings.HtmlTemplatePath
            Catch
                templateCandidate = ""
            End Try
        End If

        Dim fileNameCandidate As String = fileNamePattern
        If String.IsNullOrWhiteSpace(fileNameCandidate) Then
            Try
                fileNameCandidate = My.Settings.HtmlFileNamePattern
            Catch
                fileNameCandidate = ""
            End Try
        End If

        If String.IsNullOrWhiteSpace(fileNameCandidate) Then
            fileNameCandidate = "Dokument_{{Index}}_{{Datei}}.html"
        End If

        TemplatePath = templateCandidate
        ' Me. is required because VB names are case-insensitive and the parameter fileNamePattern
        ' would otherwise hide the property.
        Me.FileNamePattern = fileNameCandidate
        SetupToolTips()
        ' LoadTemplateIfAvailable writes a load message to the status label, and the following
        ' UpdateTemplateStatus call overwrites it. The label therefore ends up showing the active
        ' file name or the not-found text.
        LoadTemplateIfAvailable()
        UpdateTemplateStatus()
    End Sub

    Private Sub SetupToolTips()
        ToolTip1.SetToolTip(txtTemplatePath, "Aktive HTML-Vorlagendatei. Diese Vorlage wird beim HTML-Export verwendet.")
        ToolTip1.SetToolTip(btnChooseTemplate, "Bestehende HTML-Vorlage auswählen und in den Editor laden.")
        ToolTip1.SetToolTip(btnSaveTemplate, "Aktuellen Vorlagentext speichern und als aktive Vorlage hinterlegen.")
        ToolTip1.SetToolTip(btnSaveTemplateAs, "Vorlagentext unter neuem Dateinamen speichern.")
        ToolTip1.SetToolTip(txtFileNamePattern, "Reiner Dateiname für die erzeugten HTML-Dateien, nicht der Zielordner." & vbCrLf &
                            "Beim Export wird daraus pro Datensatz ein Dateiname erzeugt." & vbCrLf &
                            "Beispiele:" & vbCrLf &
                            "Dokument_{{Index}}.html" & vbCrLf &
                            "Dokument_{{Index}}_{{Datei}}.html" & vbCrLf &
                            "{{Kennzeichen}}_{{Index}}.html")
        ToolTip1.SetToolTip(lstPlaceholders, "Doppelklick oder Button: Platzhalter an Cursorposition einfügen.")
    End Sub

    Private Sub LoadTemplateIfAvailable()
        ' Clearing first means a missing or blank path leaves an empty editor instead of the
        ' previous template's text.
        txtEditor.Clear()
        If Not String.IsNullOrWhiteSpace(TemplatePath) AndAlso File.Exists(TemplatePath) Then
            txtEditor.Text = File.ReadAllText(TemplatePath, Encoding.UTF8)
            lblTemplateStatus.Text = "Vorlage geladen."
        Else
            lblTemplateStatus.Text = "Keine gültige Vorlage geladen. Über 'Muster erzeugen' kann eine neue Vorlage erstellt werden."
        End If
    End Sub

    Private Sub UpdateTemplateStatus()
        If lblTemplateStatus Is Nothing Then Return
        If String.IsNullOrWhiteSpace(TemplatePath) Then
            lblTemplateStatus.Text = "Keine Vorlage ausgewählt."
            Return
        End If
        If File.Exists(TemplatePath) Then
            lblTemplateStatus.Text = "Aktive Vorlage: " & Path.GetFileName(TemplatePath)
        Else
            lblTemplateStatus.Text = "Vorlagendatei nicht gefunden."
        End If
    End Sub

    Private Sub btnChooseTemplate_Click(sender As Object, e As EventArgs) Handles btnChooseTemplate.Click
        Using dlg As New OpenFileDialog()
            dlg.Title = "HTML-Vorlage auswählen"
            dlg.Filter = "HTML-Dateien (*.html;*.htm)|*.html;*.htm|Alle Dateien (*.*)|*.*"
            dlg.CheckFileExists = True

            ' File.Exists returns False for an empty path, so the dialog only starts at the
            ' current template when that file really exists.
            If File.Exists(TemplatePath) Then
                dlg.FileName = TemplatePath
                dlg.InitialDirectory = Path.GetDirectoryName(TemplatePath)
            End If

            ' Cancelling leaves the path, the editor and the settings unchanged.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

            TemplatePath = dlg.FileName
            LoadTemplateIfAvailable()
            ' A newly chosen template becomes the stored default straight away, even before the
            ' user saves any edits.
            SaveEditorSettings()
        End Using
    End Sub

    Private Sub btnSaveTemplate_Click(sender As Object, e As EventArgs) Handles btnSaveTemplate.Click
        ' Without an existing file there is nothing to overwrite, so the user is sent through the
        ' Save-As dialog instead.
        If String.IsNullOrWhiteSpace(TemplatePath) OrElse Not File.Exists(TemplatePath) Then
            SaveTemplateAs()
            Return
        End If

        File.WriteAllText(TemplatePath, txtEditor.Text, Encoding.UTF8)
        SaveEditorSettings()
        MessageBox.Show(Me, "HTML-Vorlage gespeichert.", "HTML-Vorlage", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnSaveTemplateAs_Click(sender As Object, e As EventArgs) Handles btnSaveTemplateAs.Click
        SaveTemplateAs()
    End Sub

    Private Sub SaveTemplateAs()
        Using dlg As New SaveFileDialog()
            dlg.Title = "HTML-Vorlage speichern unter"
            dlg.Filter = "HTML-Datei (*.html)|*.html|Alle Dateien (*.*)|*.*"
            dlg.DefaultExt = "html"
            dlg.AddExtension = True
            dlg.FileName = If(String.IsNullOrWhiteSpace(TemplatePath), "Vorlage_OCR_Export.html", Path.GetFileName(TemplatePath))

            If File.Exists(TemplatePath) Then
                dlg.InitialDirectory = Path.GetDirectoryName(TemplatePath)
            End If

            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

            ' The path is assigned before writing so the status label updates, and the write uses
            ' the trimmed value from the getter.
            TemplatePath = dlg.FileName
            File.WriteAllText(TemplatePath, txtEditor.Text, Encoding.UTF8)
            SaveEditorSettings()
            MessageBox.Show(Me, "HTML-Vorlage gespeichert.", "HTML-Vorlage", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Using
    End Sub

    Private Sub btnInsertPlaceholder_Click(sender As Object, e As EventArgs) Handles btnInsertPlaceholder.Click
        InsertSelectedPlaceholder()
    End Sub

    Private Sub lstPlaceholders_DoubleClick(sender As Object, e As EventArgs) Handles lstPlaceholders.DoubleClick
        InsertSelectedPlaceholder()
    End Sub

    Private Sub InsertSelectedPlaceholder()
        If lstPlaceholders.SelectedItem IsNot Nothing Then
            ' Assigning SelectedText replaces the current selection, or inserts at the caret when
            ' nothing is selected. Focus then returns to the editor so typing can continue.
            txtEditor.SelectedText = lstPlaceholders.SelectedItem.ToString()
            txtEditor.Focus()
        End If
    End Sub

    Private Sub txtFileNamePattern_TextChanged(sender As Object, e As EventArgs) Handles txtFileNamePattern.TextChanged
        lblFileNamePreview.Text = "Beispiel: " & BuildFileNamePreview()
    End Sub

    ''' <summary>
    ''' Builds an example name from the current pattern with fixed sample values. Unknown
    ''' placeholders stay literal. For instance, "{{Kennzeichen}}_{{Index}}" becomes
    ''' "{{Kennzeichen}}_1" and then gets ".html" because it has no .html or .htm ending. The time
    ''' formats use hyphens rather than colons, which suits a file name.
    ''' </summary>
    Private Function BuildFileNamePreview() As String
        Dim name As String = If(String.IsNullOrWhiteSpace(FileNamePattern), "Dokument_{{Index}}_{{Datei}}.html", FileNamePattern)
        name = name.Replace("{{Index}}", "1")
        name = name.Replace("{{Datei}}", "scan 18 HE 03-25.pdf")
        name = name.Replace("{{Heute}}", DateTime.Today.ToString("yyyy-MM-dd"))
        name = name.Replace("{{Heute_DE}}", DateTime.Today.ToString("dd.MM.yyyy"))
        name = name.Replace("{{Jetzt}}", DateTime.Now.ToString("yyyy-MM-dd HH-mm-ss"))
        name = name.Replace("{{Jetzt_DE}}", DateTime.Now.ToString("dd.MM.yyyy HH-mm-ss"))
        ' The extension check ignores case, so "X.HTM" keeps its ending unchanged.
        If Not name.EndsWith(".html", StringComparison.OrdinalIgnoreCase) AndAlso Not name.EndsWith(".htm", StringComparison.OrdinalIgnoreCase) Then
            name &= ".html"
        End If
        Return name
    End Function

    ''' <summary>
    ''' Persisting the settings is best effort: any failure is ignored so that saving, choosing or
    ''' closing still finishes.
    ''' </summary>
    Private Sub SaveEditorSettings()
        Try
            My.Settings.HtmlTemplatePath = TemplatePath
            My.Settings.HtmlFileNamePattern = FileNamePattern
            My.Settings.Save()
        Catch
        End Try
    End Sub

    Private Sub HtmlTemplateEditorForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ToolTip1.SetToolTip(btnInvoiceTemplate, "Standardisierte Rechnungsvorlage mit Logo, Positionen und Kundendaten.")
        ToolTip1.SetToolTip(btnOrderTemplate, "Arbeitsauftrag mit Kundendaten und Leistungsbeschreibung.")
        ToolTip1.SetToolTip(btnAddressTemplate, "Kompakte Adresskarte zur Anzeige von Personendaten.")
        ToolTip1.SetToolTip(btnServiceTemplate, "Serviceprotokoll mit Checkliste und Unterschrift.")
        ToolTip1.SetToolTip(btnLetterTemplate, "Klassische Briefvorlage mit Anschrift und Betreff.")
        ToolTip1.SetToolTip(btnSimpleTemplate, "Einfache tabellarische Darstellung aller Felder.")
    End Sub

    Private Sub btnInvoiceTemplate_Click(sender As Object, e As EventArgs) Handles btnInvoiceTemplate.Click
        ' Each builder button replaces the whole editor text without asking, and nothing is
        ' written to disk until the user saves.
        txtEditor.Text = Html_default_Templates.CreateInvoiceTemplate(_placeholders)
    End Sub

    Private Sub btnOrderTemplate_Click(sender As Object, e As EventArgs) Handles btnOrderTemplate.Click
        txtEditor.Text = Html_default_Templates.CreateOrderTemplate(_placeholders)
    End Sub

    Private Sub btnAddressTemplate_Click(sender As Object, e As EventArgs) Handles btnAddressTemplate.Click
        txtEditor.Text = Html_default_Templates.CreateAddressCardTemplate(_placeholders)
    End Sub

    Private Sub btnServiceTemplate_Click(sender As Object, e As EventArgs) Handles btnServiceTemplate.Click
        txtEditor.Text = Html_default_Templates.CreateServiceProtocolTemplate(_placeholders)
    End Sub

    Private Sub btnLetterTemplate_Click(sender As Object, e As EventArgs) Handles btnLetterTemplate.Click
        txtEditor.Text = Html_default_Templates.CreateLetterTemplate(_placeholders)
    End Sub

    Private Sub btnSimpleTemplate_Click(sender As Object, e As EventArgs) Handles btnSimpleTemplate.Click
        txtEditor.Text = Html_default_Templates.CreateSimpleTableTemplate(_placeholders)
    End Sub

    ''' <summary>
    ''' Closing stores the path and pattern but not the editor text. Unsaved edits are lost while
    ''' the caller still receives DialogResult.OK.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        SaveEditorSettings()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Exceptions are caught here because an Async Sub event handler has no task for a caller to
    ''' observe them on.
    ''' </summary>
    Private Async Sub btnPreviewHtml_Click(sender As Object, e As EventArgs) Handles btnPreviewHtml.Click
        Try
            Await EnsurePreviewReadyAsync()
            Dim html = BuildPreviewHtml()
            WebViewPreview.NavigateToString(html)
        Catch ex As Exception
            MessageBox.Show("Vorschau konnte nicht geladen werden:" & vbCrLf & ex.Message, "HTML-Vorschau", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' The fixed sample values are substituted first. Then each known placeholder becomes its bare
    ''' name plus " Beispiel", so "{{Kunde}}" turns into "Kunde Beispiel". Because of that order, a
    ''' placeholder already handled above, such as {{Index}}, keeps its fixed value. Here
    ''' {{Jetzt_DE}} uses colons in the time, unlike the file-name preview.
    ''' </summary>
    Private Function BuildPreviewHtml() As String
        Dim html = txtEditor.Text
        html = html.Replace("{{Jetzt_DE}}", DateTime.Now.ToString("dd.MM.yyyy HH:mm"))
        html = html.Replace("{{Index}}", "1")
        html = html.Replace("{{Datei}}", "Beispiel.pdf")
        html = html.Replace("{{Dateiname}}", "Beispiel.pdf")
        html = html.Replace("{{Pfad}}", "C:\Beispiel\Beispiel.pdf")

        If _placeholders IsNot Nothing Then
            For Each key In _placeholders
                Dim sample = key.Replace("{{", "").Replace("}}", "")
                html = html.Replace(key, sample & " Beispiel")
            Next
        End If

        Return html
    End Function

    Private Async Function EnsurePreviewReadyAsync() As Task
        ' Both the Shown handler and the preview button call this, and whichever runs first
        ' performs the WebView2 initialization. NavigateToString needs CoreWebView2 to exist,
        ' which is why each caller awaits this first.
        If WebViewPreview.CoreWebView2 IsNot Nothing Then Return
        Await WebViewPreview.EnsureCoreWebView2Async()
    End Function

    ''' <summary>
    ''' Once the form is visible, the preview pane is initialized and shows a hint page until the
    ''' user asks for a real preview.
    ''' </summary>
    Private Async Sub HtmlTemplateEditorForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Await EnsurePreviewReadyAsync()
            Dim sb As New StringBuilder
            sb.AppendLine("<html>")
            sb.AppendLine("<body style=""font-family:Arial;padding:20px;color:#666;"">")
            sb.AppendLine("Vorschau über 👁️ Vorschau aktualisieren laden.")
            sb.AppendLine("</body>")
            sb.AppendLine("</html>")
            WebViewPreview.NavigateToString(sb.ToString)
        Catch ex As Exception
            MessageBox.Show("Vorschau konnte nicht initialisiert werden:" & vbCrLf & ex.Message)
        End Try
    End Sub

End Class
