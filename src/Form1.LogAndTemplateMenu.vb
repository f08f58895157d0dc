' Event handlers on the main form for the log menu, the subfolder option and the HTML template
' settings. Each settings change is saved with My.Settings.Save right away and then shown in the
' UI. The template editor gets placeholders built from the current export fields, plus the stored
' template path and file name pattern.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub chkIncludeSubfolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSubfolders.CheckedChanged
        ' CStr stores the checkbox state as the text "True" or "False". Saving happens before
        ' UpdateFolderUi, so the setting is kept even if the UI update fails.
        My.Settings.chkIncludeSubfolders = CStr(chkIncludeSubfolders.Checked)
        My.Settings.Save()
        UpdateFolderUi()
    End Sub

    Private Sub VollständigeLogDateiInNotepadÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VollständigeLogDateiInNotepadÖffnenToolStripMenuItem.Click
        OpenCurrentLogFile()
    End Sub

    Private Sub LogDateiZurücksetzenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogDateiZurücksetzenToolStripMenuItem.Click
        ' Only the on-screen log and the file at currentLogFilePath are cleared. Other files in
        ' the log folder stay.
        txtLog.Clear()
        If File.Exists(currentLogFilePath) Then
            File.Delete(currentLogFilePath)
        End If
    End Sub

    Private Sub LogOrdnerÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogOrdnerÖffnenToolStripMenuItem.Click
        Try
            Dim logFolder As String = GetRuntimeDataFolder()
            ' If the folder is missing, nothing happens and no message is shown. Errors from
            ' resolving the folder or starting Explorer go to the message box.
            If Directory.Exists(logFolder) Then
                Process.Start("explorer.exe", logFolder)
            End If
        Catch ex As Exception
            MessageBox.Show("Ordner konnte nicht geöffnet werden: " & ex.Message)
        End Try
    End Sub

    Private Sub btnEditHtmlTemplate_Click(sender As Object, e As EventArgs) Handles btnEditHtmlTemplate.Click
        Dim fields As List(Of FieldDefinition) = GetExportFields()
        ' A blank or whitespace-only stored pattern is replaced by the built-in default before it
        ' reaches the editor.
        Using editor As New HtmlTemplateEditorForm(HtmlTemplateExporter.GetAvailablePlaceholders(fields),
                                                   My.Settings.HtmlTemplatePath,
                                                   If(String.IsNullOrWhiteSpace(My.Settings.HtmlFileNamePattern), "Dokument_{{Index}}_{{Datei}}.html", My.Settings.HtmlFileNamePattern))
            ' Cancelling the editor leaves both settings and the label unchanged.
            If editor.ShowDialog(Me) = DialogResult.OK Then
                My.Settings.HtmlTemplatePath = editor.TemplatePath
                My.Settings.HtmlFileNamePattern = editor.FileNamePattern
                My.Settings.Save()
                lblHtmlTemplatePath.Text = editor.TemplatePath
                If Not lblHtmlTemplatePath.Visible Then lblHtmlTemplatePath.Visible = True
            End If
        End Using
    End Sub

    Private Sub btnChooseHtmlTemplate_Click(sender As Object, e As EventArgs) Handles btnChooseHtmlTemplate.Click
        Using dlg As New OpenFileDialog()
            dlg.Title = "HTML-Vorlage auswählen"
            dlg.Filter = "HTML-Dateien (*.html;*.htm)|*.html;*.htm|Alle Dateien (*.*)|*.*"
            dlg.CheckFileExists = True
            If dlg.ShowDialog() <> DialogResult.OK Then Return

            My.Settings.HtmlTemplatePath = dlg.FileName
            My.Settings.Save()
            lblHtmlTemplatePath.Text = dlg.FileName
            If Not lblHtmlTemplatePath.Visible Then lblHtmlTemplatePath.Visible = True
        End Using
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes sure the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
