Imports System.Text.Json

Public Class RectEditorTests

    ''' <summary>
    ''' Types a name and applies it, so the editor's name checks run each time.
    ''' </summary>
    Private Shared Sub Apply(editor As frmRectEditor, name As String)
        editor.txtFieldNameEditor.Text = name
        editor.btnApplyRect.PerformClick()
    End Sub

    <Fact>
    Public Sub Field_editor_edits_fields_and_ok_saves_the_profile()
        Using form = StartMainWindow()
            Dim folder = NewTempFolder()
            ' The page carries the text "ANKER" at 200,200 with a size of 400 x 60. It is saved
            ' into the main window's folder so the editor has a page to preview and to cut an
            ' anchor image from.
            Using page = MakePage(New Dictionary(Of Rectangle, String) From {{New Rectangle(200, 200, 400, 60), "ANKER"}})
                page.Save(Path.Combine(folder, "seite.png"), Imaging.ImageFormat.Png)
            End Using
            form.txtFolder.Text = folder

            ' Drives the modal editor. Applying an empty name and then "kennzeichen" (which
            ' clashes with an existing field despite the lower case) each raise a message before
            ' "Datum" is finally applied with a rectangle and the date format.
            Dim work As Func(Of Form, DialogResult) = Function(dialog As Form) As DialogResult
                           Dim editor = CType(dialog, frmRectEditor)
                           editor.btnAddField.PerformClick()
                           Assert.Equal("NeuesFeld", editor.lstFields1.SelectedItem)
                           Apply(editor, "")
                           Apply(editor, "kennzeichen")
                           editor.txtX.Text = "200" : editor.txtY.Text = "200" : editor.txtW.Text = "400" : editor.txtH.Text = "60"
                           editor.cmbFormatNameEditor.Text = "date"
                           Apply(editor, "Datum")
                           editor.btnMoveUp.PerformClick()
                           ' The selected field becomes the reference anchor; the saved profile
                           ' shows that it takes that field's name and X.
                           editor.btnUseCurrentFieldAsReference.PerformClick()
                           editor.lstFields1.SelectedItem = "Geschlecht"
                           ' Deleting a field asks for confirmation, which is answered with Yes.
                           editor.btnDeleteField.PerformClick()

                           editor.lstFields1.SelectedItem = "Vorname"
                           editor.btnDrawRect.PerformClick()
                           Dim shown = editor.picPagePreview.GetCurrentImageDisplayRectangle()
                           Dim scale = shown.Width / 2480.0
                           ' Drawing starts 10 px left of the shown image, at page y 300, and ends
                           ' at page (900, 700). Page pixels are scaled by shown width / 2480.
                           Dim start As New Point(shown.X - 10, shown.Y + CInt(300 * scale))
                           Dim [end] As New Point(shown.X + CInt(900 * scale), shown.Y + CInt(700 * scale))
                           CallPrivate(editor, "picPagePreview_MouseDown", editor.picPagePreview, New MouseEventArgs(MouseButtons.Left, 1, start.X, start.Y, 0))
                           CallPrivate(editor, "picPagePreview_MouseMove", editor.picPagePreview, New MouseEventArgs(MouseButtons.Left, 1, [end].X, [end].Y, 0))
                           CallPrivate(editor, "picPagePreview_MouseUp", editor.picPagePreview, New MouseEventArgs(MouseButtons.Left, 1, [end].X, [end].Y, 0))
                           ' The start outside the image is clamped to X 0, so the width is about
                           ' 900 px; the range absorbs scaling and rounding.
                           Assert.Equal(0, CInt(editor.txtX.Text))
                           Assert.InRange(CInt(editor.txtW.Text), 890, 910)

                           editor.txtFieldNameEditor.Text = "Datum"
                           editor.btnOK.PerformClick()
                           ' OK with a name that another field already has is refused, and the
                           ' dialog stays open.
                           Assert.Equal(DialogResult.None, editor.DialogResult)
                           editor.txtFieldNameEditor.Text = "Vorname"
                           editor.btnOK.PerformClick()
                           Return DialogResult.OK
                       End Function

            ' The answers in order: the editor, OK for the empty-name message, OK for the
            ' duplicate, Yes for the delete, OK for the duplicate at OK, and OK for the final
            ' message. Skip(1) drops the editor's own entry from the shown list.
            Dim messages = AnswerDialogs(Sub() form.btnRectEditor.PerformClick(), work, DialogResult.OK, DialogResult.OK, DialogResult.Yes, DialogResult.OK, DialogResult.OK)

            Assert.Equal({"Bitte einen Feldnamen eingeben.", "Ein Feld mit diesem Namen existiert bereits.", "Feld 'Geschlecht' wirklich löschen?", "Ein Feld mit diesem Namen existiert bereits.", "Felder und Koordinaten übernommen."}, messages.Skip(1))
            Dim saved = JsonSerializer.Deserialize(Of RectProfileItem)(File.ReadAllText(Path.Combine(Application.StartupPath, "Profiles", "profil1.json")))
            ' Pressing OK writes the fields straight into the default profile file.
            Assert.Equal({"Verwendungszweck", "Kennzeichen", "Vorname", "Nachname", "Datum"}, saved.Fields.Select(Function(f) f.Name))
            Dim datum = saved.Fields.Single(Function(f) f.Name = "Datum")
            Assert.Equal((New Rectangle(200, 200, 400, 60), "date"), (datum.ToRectangle(), datum.FormatName))
            ' The drawn height is about 700 - 300 = 400 page pixels.
            Assert.InRange(saved.Fields.Single(Function(f) f.Name = "Vorname").Height, 390, 410)
            Assert.Equal(("Datum", True, 200), (saved.ReferenceAnchor.AnchorName, saved.ReferenceAnchor.IsEnabled, saved.ReferenceAnchor.X))
            ' The anchor stores an image cut from the page as a base64 string.
            Assert.False(String.IsNullOrEmpty(saved.ReferenceAnchor.TemplateImageBase64))
            ' The main window rebuilds one preview box per saved field.
            Assert.Equal(5, CType(GetPrivate(form, "previewBoxes"), Dictionary(Of String, PictureBox)).Count)
        End Using
    End Sub

    ''' <summary>
    ''' An enabled anchor is set up, then cleared before OK.
    ''' </summary>
    <Fact>
    Public Sub Clearing_the_reference_anchor_removes_it()
        Using editor As New frmRectEditor() With {
            .FieldDefinitions = New List(Of FieldDefinition) From {New FieldDefinition With {.Name = "A", .Width = 10, .Height = 10}},
            .ReferenceAnchor = New ReferenceAnchorDefinition With {.IsEnabled = True, .TemplateImageBase64 = "AAAA"}}
            editor.Show()
            editor.btnClearReferenceAnchor.PerformClick()
            editor.btnOK.PerformClick()
            ' After clearing, OK leaves no anchor object at all, not just a disabled one.
            Assert.Null(editor.ReferenceAnchor)
        End Using
    End Sub

End Class
