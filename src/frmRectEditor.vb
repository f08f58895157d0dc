' Dialog for editing a set of extraction field definitions and a reference anchor over a preview
' image. Fields are identified by name: selecting a list entry loads that field into the editor
' controls, ApplySelectedFieldChanges validates the controls and writes them back, and
' NormalizeFieldOrders renumbers ExportOrder and rebuilds FieldDefinitions from Clone.
' UpdateFieldEditorState shows and enables control groups according to source type and role. Mouse
' handlers pan the preview or, in draw mode, turn a dragged rectangle into the selected field's
' image coordinates, while the overlay handler paints fields, anchor and drag. The public
' properties carry the data in and out; OK and Cancel only set DialogResult and close.
Imports System.Drawing.Imaging
Imports System.IO

Public Class frmRectEditor

    ''' <summary>
    ''' Path of the page image shown in the preview. When it is blank or the file does not exist,
    ''' the preview keeps no bitmap, so the mouse handlers and the overlay do nothing and reference
    ''' capture is refused.
    ''' </summary>
    Public Property SelectedFilePath As String
    ''' <summary>
    ''' Working set of fields. ApplySelectedFieldChanges edits it in place, and NormalizeFieldOrders
    ''' and MoveSelectedField replace it with a new list, so a caller has to read this property
    ''' again after the dialog closes instead of keeping the list it passed in. A Nothing value is
    ''' replaced by an empty list at load.
    ''' </summary>
    Public Property FieldDefinitions As List(Of FieldDefinition)

    ''' <summary>
    ''' State of a rectangle drag in draw mode; both points are mouse positions in control
    ''' coordinates and are translated to image coordinates only at mouse-up.
    ''' </summary>
    Dim isDragging As Boolean = False
    Dim dragStart As Point
    Dim dragCurrent As Point
    ''' <summary>
    ''' State of a pan drag: the mouse position and the preview's PanOffset at mouse-down, so each
    ''' move sets the offset from this start instead of adding increments.
    ''' </summary>
    Dim isPanning As Boolean = False
    Dim panStart As Point
    Dim panStartOffset As Point

    ''' <summary>
    ''' Toggled by btnDrawRect; decides at mouse-down whether a left drag draws a field rectangle or
    ''' pans the preview.
    ''' </summary>
    Private drawModeEnabled As Boolean = False

    ''' <summary>
    ''' Only the keys are used here: they extend the format names offered in cmbFormatNameEditor.
    ''' </summary>
    Public Property CustomFormats As Dictionary(Of String, CustomFormatDefinition)

    ''' <summary>
    ''' Reference area stored with the profile; Nothing means none is defined.
    ''' btnUseCurrentFieldAsReference creates it from the selected field, btnClearReferenceAnchor
    ''' removes it, and SaveReferenceAnchorFromControls writes its enabled flag and margins.
    ''' </summary>
    Public Property ReferenceAnchor As ReferenceAnchorDefinition


    ''' <summary>
    ''' Entry of the metadata combo box; Key is what gets stored as a field's SourceParameter,
    ''' DisplayText is what the user sees.
    ''' </summary>
    Private Class MetadataOption
        Public Property Key As String
        Public Property DisplayText As String
        Public Property Description As String
        Public Property Category As String
        Public Property AppliesTo As String

        ''' <summary>
        ''' Returning DisplayText keeps the item readable wherever the combo box falls back to
        ''' ToString.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    ''' <summary>
    ''' Binds the fixed metadata keys to cmbMetadataKeyEditor. Because ValueMember is Key,
    ''' SelectedValue yields the key string, e.g. choosing 'PDF: Seitenanzahl' gives
    ''' 'pdf_page_count', which ApplySelectedFieldChanges stores and lstFields1_SelectedIndexChanged
    ''' selects again by value.
    ''' </summary>
    Private Sub LoadMetadataOptions()
        Dim items As New List(Of MetadataOption) From {
        New MetadataOption With {.Key = "created", .DisplayText = "Datei erstellt", .Description = "Erstellungsdatum der Datei"},
        New MetadataOption With {.Key = "modified", .DisplayText = "Datei geändert", .Description = "Letztes Änderungsdatum der Datei"},
        New MetadataOption With {.Key = "extension", .DisplayText = "Dateiendung", .Description = "z. B. .pdf oder .jpg"},
        New MetadataOption With {.Key = "directory", .DisplayText = "Verzeichnis", .Description = "Ordnerpfad"},
        New MetadataOption With {.Key = "name_no_ext", .DisplayText = "Dateiname ohne Endung", .Description = "Nur der Dateiname ohne Erweiterung"},
        New MetadataOption With {.Key = "image_width", .DisplayText = "Bildbreite", .Description = "Breite in Pixel"},
        New MetadataOption With {.Key = "image_height", .DisplayText = "Bildhöhe", .Description = "Höhe in Pixel"},
        New MetadataOption With {.Key = "exif_date_taken", .DisplayText = "Bild: Aufnahmedatum (EXIF)", .Description = "Originales Aufnahmedatum"},
        New MetadataOption With {.Key = "exif_camera_maker", .DisplayText = "Bild: Kamerahersteller", .Description = "EXIF Make"},
        New MetadataOption With {.Key = "exif_camera_model", .DisplayText = "Bild: Kameramodell", .Description = "EXIF Model"},
        New MetadataOption With {.Key = "pdf_title", .DisplayText = "PDF: Titel", .Description = "Titel aus PDF-Metadaten"},
        New MetadataOption With {.Key = "pdf_author", .DisplayText = "PDF: Autor", .Description = "Autor aus PDF-Metadaten"},
        New MetadataOption With {.Key = "pdf_subject", .DisplayText = "PDF: Betreff", .Description = "Betreff aus PDF-Metadaten"},
        New MetadataOption With {.Key = "pdf_keywords", .DisplayText = "PDF: Keywords", .Description = "Schlüsselwörter aus PDF-Metadaten"},
        New MetadataOption With {.Key = "pdf_page_count", .DisplayText = "PDF: Seitenanzahl", .Description = "Anzahl der Seiten"}
    }

        cmbMetadataKeyEditor.DataSource = items
        cmbMetadataKeyEditor.DisplayMember = "DisplayText"
        cmbMetadataKeyEditor.ValueMember = "Key"
    End Sub


    ''' <summary>
    ''' Order matters: the editor controls get their items and handlers before the list is filled,
    ''' because selecting index 0 raises lstFields1_SelectedIndexChanged, which writes into those
    ''' combo boxes and calls UpdateFieldEditorState.
    ''' </summary>
    Private Sub frmRectEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A caller may pass no list; the editor then starts empty and AddField still works.
        If FieldDefinitions Is Nothing Then
            FieldDefinitions = New List(Of FieldDefinition)
        End If

        BuildRuntimeEditorControls()

        RefreshFieldList()

        If lstFields1.Items.Count > 0 Then
            lstFields1.SelectedIndex = 0
        End If

        If Not String.IsNullOrWhiteSpace(SelectedFilePath) AndAlso IO.File.Exists(SelectedFilePath) Then
            ' Built-in panning is turned off because the form's own mouse handlers decide between
            ' panning and rectangle drawing and set PanOffset themselves.
            picPagePreview.EnableBuiltInPan = False
            ' The loaded bitmap is disposed at the end of the Using block; the preview keeps only
            ' the clone.
            Using bmp = LoadImage(SelectedFilePath)
                picPagePreview.PreviewBitmap = CType(bmp.Clone(), Bitmap)
            End Using
            picPagePreview.Focus()
        End If


        ' Runs last so the margin defaults of 80 written in BuildRuntimeEditorControls are
        ' replaced by the anchor's values, or reset when there is no anchor.
        UpdateReferenceAnchorControls()

    End Sub

    ''' <summary>
    ''' Fills the editor's combo boxes, sets defaults, wires change handlers and tooltips, and
    ''' applies the initial visibility. It is meant to run once per form, since every call adds the
    ''' change handlers again.
    ''' </summary>
    Private Sub BuildRuntimeEditorControls()

        'quelle
        cmbSourceTypeEditor.Items.Clear()
        ' These strings are the source type values stored in SourceType and compared in
        ' UpdateFieldEditorState and ApplySelectedFieldChanges.
        cmbSourceTypeEditor.Items.AddRange(New Object() {"image_region", "filename", "filepath", "metadata", "constant", "lookup_csv"})

        ' rolle
        cmbFieldRoleEditor.Items.Clear()
        cmbFieldRoleEditor.Items.AddRange(New Object() {"data", "helper", "action_only"})

        'OCR Filter / Format
        cmbFormatNameEditor.Items.Clear()
        ' Built-in format names come first, then custom ones; the box is filled only here, so
        ' formats added while the form is open do not show up in it.
        For Each formatName In GetAvailableFormatNames()
            cmbFormatNameEditor.Items.Add(formatName)
        Next


        ' The boxes were just filled, so nothing is selected yet; setting Text gives a visible
        ' default until a field is loaded.
        If cmbSourceTypeEditor.SelectedIndex = -1 Then cmbSourceTypeEditor.Text = "image_region"
        If cmbFieldRoleEditor.SelectedIndex = -1 Then cmbFieldRoleEditor.Text = "data"
        If String.IsNullOrWhiteSpace(txtLookupSeparatorEditor.Text) Then txtLookupSeparatorEditor.Text = ","

        ' 80 is the search margin this form falls back to whenever there is no anchor value.
        If String.IsNullOrWhiteSpace(txtReferenceMarginX.Text) Then txtReferenceMarginX.Text = "80"
        If String.IsNullOrWhiteSpace(txtReferenceMarginY.Text) Then txtReferenceMarginY.Text = "80"

        LoadMetadataOptions()

        'Events
        AddHandler cmbSourceTypeEditor.SelectedIndexChanged, AddressOf AnyFieldConfigControlChanged
        ' The source type and role boxes and both check boxes rerun UpdateFieldEditorState on
        ' every change, so groups appear or disappear while the user edits, before anything is
        ' applied.
        AddHandler cmbFieldRoleEditor.SelectedIndexChanged, AddressOf AnyFieldConfigControlChanged
        AddHandler chkExportToTableEditor.CheckedChanged, AddressOf AnyFieldConfigControlChanged
        AddHandler chkLookupHasHeaderEditor.CheckedChanged, AddressOf AnyFieldConfigControlChanged

        ' =========================
        ' TOOLTIPS
        ' =========================

        ' ===== FELD =====
        ToolTip1.SetToolTip(txtFieldNameEditor,
        "Name des Feldes." & vbCrLf &
        "Wird standardmäßig als Spaltenname im Export verwendet.")

        ToolTip1.SetToolTip(cmbSourceTypeEditor,
        "Quelle des Feldwertes:" & vbCrLf & vbCrLf &
        "image_region → Text aus Bild (OCR)" & vbCrLf &
        "filename → nur Dateiname" & vbCrLf &
        "filepath → kompletter Pfad" & vbCrLf &
        "metadata → Dateiinformationen" & vbCrLf &
        "constant → fester Text" & vbCrLf &
        "lookup_csv → Wert aus CSV nachschlagen")

        ToolTip1.SetToolTip(txtSourceParameterEditor,
        "Zusatzwert für bestimmte Quellen:" & vbCrLf & vbCrLf &
        "constant → fester Text" & vbCrLf &
        "Beispiel: 'Test' → steht immer in der Spalte")

        ToolTip1.SetToolTip(cmbMetadataKeyEditor,
        "Vordefinierte Dateimetadaten auswählen." & vbCrLf &
        "Der technische Schlüssel wird automatisch gespeichert.")

        ToolTip1.SetToolTip(cmbFormatNameEditor,
    "Optionale Nachbearbeitung des erkannten Wertes." & vbCrLf &
    "Der Formatfilter bereinigt, kürzt oder wandelt OCR-Ergebnisse vor dem Export um." & vbCrLf & vbCrLf &
    "Verfügbare Filter:" & vbCrLf &
    "text" & vbCrLf &
    "  Standardausgabe ohne spezielle Formatierung." & vbCrLf & vbCrLf &
    "case" & vbCrLf &
    "  Aktenzeichen / Vorgangsnummer bereinigen, Leerzeichen entfernen und typische OCR-Fehler korrigieren." & vbCrLf & vbCrLf &
    "plate" & vbCrLf &
    "  Kennzeichen erkennen und normalisieren, z. B. AB CD 123." & vbCrLf & vbCrLf &
    "plate_compact_with_space" & vbCrLf &
    "  Kennzeichen kompakter ausgeben, z. B. ABCD 123." & vbCrLf & vbCrLf &
    "gender" & vbCrLf &
    "  Direkt erkannte Geschlechtsangabe auswerten, z. B. M, W, männlich, weiblich." & vbCrLf & vbCrLf &
    "gender_guess" & vbCrLf &
    "  Geschlecht/Anrede aus einem Vornamen ableiten." & vbCrLf &
    "  Nutzt die in den Einstellungen hinterlegte Vornamen-Genderliste." & vbCrLf &
    "  Beispiel: Ralf → M, Anna → W." & vbCrLf & vbCrLf &
    "zip" & vbCrLf &
    "  PLZ mit Ort erkennen, z. B. 12345 Musterstadt." & vbCrLf & vbCrLf &
    "street" & vbCrLf &
    "  Straße mit Hausnummer erkennen, z. B. Musterweg 12." & vbCrLf & vbCrLf &
    "date" & vbCrLf &
    "  Datum im Format TT.MM.JJJJ erkennen." & vbCrLf & vbCrLf &
    "first_name" & vbCrLf &
    "  Ersten Namensbestandteil aus einem Namen übernehmen." & vbCrLf &
    "  Beispiel: Max Mustermann → Max." & vbCrLf & vbCrLf &
    "last_name" & vbCrLf &
    "  Alle Namensbestandteile nach dem ersten Wort übernehmen." & vbCrLf &
    "  Beispiel: Max Mustermann → Mustermann." & vbCrLf & vbCrLf &
    "zip_only" & vbCrLf &
    "  Nur die fünfstellige Postleitzahl ausgeben." & vbCrLf & vbCrLf &
    "city_only" & vbCrLf &
    "  Nur den Ort aus einer PLZ-Ort-Zeile ausgeben." & vbCrLf &
    "  Beispiel: 12345 Musterstadt → Musterstadt." & vbCrLf & vbCrLf &
    "empty" & vbCrLf &
    "  Feld absichtlich leer ausgeben.")

        ToolTip1.SetToolTip(cmbFieldRoleEditor,
        "Rolle des Feldes:" & vbCrLf & vbCrLf &
        "data → normales Exportfeld" & vbCrLf &
        "helper → internes Hilfsfeld" & vbCrLf &
        "action_only → nur für Aktionen")

        ToolTip1.SetToolTip(chkExportToTableEditor,
        "Wenn aktiv:" & vbCrLf &
        "Feld erscheint im Export und in der Liste.")

        ToolTip1.SetToolTip(txtExportColumnNameEditor,
        "Optionaler Spaltenname." & vbCrLf &
        "Leer = Feldname wird verwendet.")

        ' ===== BILD =====
        ToolTip1.SetToolTip(chkSaveCropEditor,
        "Speichert zusätzlich den Bildausschnitt" & vbCrLf &
        "dieses Feldes beim OCR-Lauf.")

        ToolTip1.SetToolTip(chkEnabledEditor,
        "Aktiviert oder deaktiviert dieses Feld.")

        ' ===== LOOKUP =====
        ToolTip1.SetToolTip(txtLookupFilePathEditor,
        "Pfad zur CSV-Datei für den Lookup." & vbCrLf &
        "Beispiel: C:\daten\mapping.csv " & vbCrLf &
        "oder mehrere Dateien z.B: C:\daten\map*.csv")

        ToolTip1.SetToolTip(btnBrowseLookupFileEditor,
        "CSV-Datei für Lookup auswählen.")

        ToolTip1.SetToolTip(txtLookupKeyFieldEditor,
        "Feld aus deinem OCR-Ergebnis," & vbCrLf &
        "das als Suchwert dient." & vbCrLf & vbCrLf &
        "Beispiel: Artikelnummer")

        ToolTip1.SetToolTip(txtLookupKeyColumnEditor,
        "CSV-Spalte, in der gesucht wird." & vbCrLf & vbCrLf &
        "Beispiel CSV:" & vbCrLf &
        "ArtNr;Name" & vbCrLf &
        "→ hier: ArtNr")

        ToolTip1.SetToolTip(txtLookupReturnFieldEditor,
        "CSV-Spalte, deren Wert zurückgegeben wird." & vbCrLf & vbCrLf &
        "Beispiel:" & vbCrLf &
        "ArtNr;Name" & vbCrLf &
        "→ hier: Name")

        ToolTip1.SetToolTip(txtLookupSeparatorEditor,
        "Trennzeichen der CSV." & vbCrLf &
        "Typisch: ; oder ," & vbCrLf & vbCrLf &
        "Beispiel:" & vbCrLf &
        "ArtNr;Name")

        ToolTip1.SetToolTip(chkLookupHasHeaderEditor,
        "Erste Zeile enthält Spaltennamen." & vbCrLf &
        "Empfohlen für Lookup mit Namen.")

        ' ===== REFERENZ =====
        ToolTip1.SetToolTip(chkReferenceAnchorEnabled,
        "Aktiviert automatische Positionskorrektur" & vbCrLf &
        "für das Dokument.")

        ToolTip1.SetToolTip(btnUseCurrentFieldAsReference,
        "Setzt aktuelles Feld als Referenzbereich.")

        ToolTip1.SetToolTip(btnClearReferenceAnchor,
        "Entfernt den gespeicherten Referenzbereich.")

        ToolTip1.SetToolTip(txtReferenceMarginX,
        "Horizontaler Suchbereich (Toleranz).")

        ToolTip1.SetToolTip(txtReferenceMarginY,
        "Vertikaler Suchbereich (Toleranz).")

        ' ===== KOORDINATEN =====
        ToolTip1.SetToolTip(txtX, "X-Position (links) in Pixel.")
        ToolTip1.SetToolTip(txtY, "Y-Position (oben) in Pixel.")
        ToolTip1.SetToolTip(txtW, "Breite des Bereichs in Pixel.")
        ToolTip1.SetToolTip(txtH, "Höhe des Bereichs in Pixel.")

        ' ===== LISTE =====
        ToolTip1.SetToolTip(lstFields1,
        "Alle Felder im Profil." & vbCrLf &
        "Reihenfolge = Export-Reihenfolge.")

        ' ===== VORSCHAU =====
        ToolTip1.SetToolTip(picPagePreview,
        "Vorschau des Dokuments" & vbCrLf &
        "mit markierten Feldern.")

        ' ===== TOOLTIP VERHALTEN =====
        ToolTip1.AutoPopDelay = 15000
        ' Together with AutoPopDelay above, long tooltips such as the format filter list stay up
        ' 15 seconds; ShowAlways shows tips even when the form is not the active window.
        ToolTip1.InitialDelay = 500
        ToolTip1.ReshowDelay = 200
        ToolTip1.ShowAlways = True

        ' Applies the visibility rules to the defaults set above, so the controls match
        ' image_region and data before any field is selected.
        UpdateFieldEditorState()
    End Sub

    ''' <summary>
    ''' Lists names only, in export order. Clearing removes the selection, and the selection handler
    ''' then finds no field and leaves the editor as it is, so every caller reselects a name
    ''' afterwards.
    ''' </summary>
    Private Sub RefreshFieldList()
        lstFields1.Items.Clear()

        For Each f In GetOrderedFields()
            lstFields1.Items.Add(f.Name)
        Next

    End Sub


    ''' <summary>
    ''' Sorts by ExportOrder and then by Name for ties, and returns the Clone results rather than
    ''' the stored objects; it serves display order, the overlay and MoveSelectedField.
    ''' </summary>
    Private Function GetOrderedFields() As List(Of FieldDefinition)
        Return FieldDefinitions.
        OrderBy(Function(f) f.ExportOrder).
        ThenBy(Function(f) f.Name).
        Select(Function(f) f.Clone()).ToList()
    End Function

    ''' <summary>
    ''' Maps the selected list entry back to a field by case-insensitive name, which relies on names
    ''' being unique in that sense, as MakeUniqueFieldName and the check in
    ''' ApplySelectedFieldChanges keep them. The object returned is the one held in
    ''' FieldDefinitions, so changes to it change the working set. Returns Nothing when no entry is
    ''' selected.
    ''' </summary>
    Private Function FindSelectedField() As FieldDefinition
        If lstFields1.SelectedItem Is Nothing Then Return Nothing
        Dim selectedName As String = lstFields1.SelectedItem.ToString()
        Return FieldDefinitions.FirstOrDefault(Function(f) String.Equals(f.Name, selectedName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Renumbers ExportOrder to 1..n in the current sort order and replaces FieldDefinitions with a
    ''' new list built from Clone. Example: orders 3, 3, 7 on fields B, A, C become A=1, B=2, C=3.
    ''' Since the stored objects are replaced, code holding a field from before must look it up
    ''' again by name.
    ''' </summary>
    Private Sub NormalizeFieldOrders()
        Dim ordered = FieldDefinitions.OrderBy(Function(f) f.ExportOrder).ThenBy(Function(f) f.Name).ToList()

        For i As Integer = 0 To ordered.Count - 1
            ordered(i).ExportOrder = i + 1
        Next

        FieldDefinitions = ordered.Select(Function(f) f.Clone()).ToList()
    End Sub

    ''' <summary>
    ''' Returns the trimmed base name, or the base name with the first free number appended,
    ''' compared case-insensitively. Example: with 'NeuesFeld' and 'NeuesFeld2' taken, the loop
    ''' tries 'NeuesFeld2', then returns 'NeuesFeld3'; the counter starts at 2, so no name gets
    ''' suffix 1.
    ''' </summary>
    Private Function MakeUniqueFieldName(baseName As String) As String
        ' Nothing and blank input both fall back to 'NeuesFeld'.
        Dim baseText As String = If(baseName, "NeuesFeld").Trim()
        If String.IsNullOrWhiteSpace(baseText) Then baseText = "NeuesFeld"
        Dim newName As String = baseText
        Dim counter As Integer = 2

        While FieldDefinitions.Any(Function(f) String.Equals(f.Name, newName, StringComparison.OrdinalIgnoreCase))
            newName = baseText & counter.ToString()
            counter += 1
        End While

        Return newName
    End Function

    ''' <summary>
    ''' Copies every property of the selected field into the editor controls; with no selection, as
    ''' while the list is being cleared, the controls are left untouched.
    ''' </summary>
    Private Sub lstFields1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFields1.SelectedIndexChanged
        Dim selectedField = FindSelectedField()

        If selectedField IsNot Nothing Then
            txtX.Text = selectedField.X.ToString()
            txtY.Text = selectedField.Y.ToString()
            txtW.Text = selectedField.Width.ToString()
            txtH.Text = selectedField.Height.ToString()

            txtFieldNameEditor.Text = selectedField.Name
            cmbSourceTypeEditor.Text = If(selectedField.SourceType, "image_region")
            txtSourceParameterEditor.Text = If(selectedField.SourceParameter, "")



            ' For metadata fields the key is selected through SelectedValue, which matches
            ' MetadataOption.Key; any other source clears the metadata selection so a stale key is
            ' not shown.
            If String.Equals(selectedField.SourceType, "metadata", StringComparison.OrdinalIgnoreCase) Then
                cmbMetadataKeyEditor.SelectedValue = If(selectedField.SourceParameter, "")
            Else
                cmbMetadataKeyEditor.SelectedIndex = -1
            End If


            cmbFormatNameEditor.Text = selectedField.FormatName
            cmbFieldRoleEditor.Text = If(selectedField.FieldRole, "data")
            chkExportToTableEditor.Checked = selectedField.ExportToTable
            ' Shows the value GetEffectiveExportColumnName returns, so ApplySelectedFieldChanges
            ' later stores that text as ExportColumnName.
            txtExportColumnNameEditor.Text = selectedField.GetEffectiveExportColumnName()

            txtLookupFilePathEditor.Text = If(selectedField.LookupFilePath, "")
            txtLookupKeyFieldEditor.Text = If(selectedField.LookupKeyField, "")
            txtLookupKeyColumnEditor.Text = If(selectedField.LookupKeyColumnName, "")
            txtLookupReturnFieldEditor.Text = If(selectedField.LookupReturnField, "")
            txtLookupSeparatorEditor.Text = If(selectedField.LookupSeparator, ";")
            chkLookupHasHeaderEditor.Checked = selectedField.LookupHasHeader

            chkSaveCropEditor.Checked = selectedField.SaveImageCrop
            chkEnabledEditor.Checked = selectedField.IsEnabled
            ' These lines repeat the lookup assignments above; for the separator the ',' fallback
            ' here is the one that stays when the stored value is Nothing.
            If txtLookupFilePathEditor IsNot Nothing Then txtLookupFilePathEditor.Text = If(selectedField.LookupFilePath, "")
            If txtLookupKeyFieldEditor IsNot Nothing Then txtLookupKeyFieldEditor.Text = If(selectedField.LookupKeyField, "")
            If txtLookupKeyColumnEditor IsNot Nothing Then txtLookupKeyColumnEditor.Text = If(selectedField.LookupKeyColumnName, "")
            If txtLookupReturnFieldEditor IsNot Nothing Then txtLookupReturnFieldEditor.Text = If(selectedField.LookupReturnField, "")
            If txtLookupSeparatorEditor IsNot Nothing Then txtLookupSeparatorEditor.Text = If(selectedField.LookupSeparator, ",")
            If chkLookupHasHeaderEditor IsNot Nothing Then chkLookupHasHeaderEditor.Checked = selectedField.LookupHasHeader
            ' Visibility is recomputed from the loaded source type and role, then the overlay is
            ' redrawn so the new selection is highlighted.
            UpdateFieldEditorState()
            picPagePreview.Invalidate()
        End If

    End Sub

    Private Sub AnyFieldConfigControlChanged(sender As Object, e As EventArgs)
        UpdateFieldEditorState()
    End Sub

    ''' <summary>
    ''' Derives visibility and enabled state of the editor groups from the source type and role
    ''' texts, compared trimmed and lower-case. Example: 'lookup_csv' with role 'data' shows the
    ''' lookup and export groups, hides the image, reference, constant, metadata and format controls
    ''' and unchecks Save crop; 'constant' with role 'helper' shows the parameter group and format
    ''' box but hides export, which is also unchecked.
    ''' </summary>
    Private Sub UpdateFieldEditorState()

        If cmbSourceTypeEditor Is Nothing Then Return

        ' Blank text matches none of the known types, so every source-specific group is hidden for
        ' it.
        Dim sourceType = If(cmbSourceTypeEditor.Text, "image_region").Trim().ToLowerInvariant()
        Dim fieldRole = (If(cmbFieldRoleEditor?.Text, "data")).Trim().ToLowerInvariant()

        Dim isImageRegion = (sourceType = "image_region")
        Dim isLookupCsv = (sourceType = "lookup_csv")
        ' Any role other than helper and action_only, including blank or unknown text, counts as a
        ' data field and keeps the export group.
        Dim isDataFieldForOcr = (fieldRole <> "helper" AndAlso fieldRole <> "action_only")

        Dim isMetadata = (sourceType = "metadata")
        Dim isConstant = (sourceType = "constant")

        ' Only constant sources edit SourceParameter through the text box; metadata uses the combo
        ' box instead.
        Dim needsSourceParameter As Boolean = isConstant


        ' Gruppen sichtbar steuern
        grpSourceParameter.Visible = needsSourceParameter
        grpLookupCsv.Visible = isLookupCsv
        grpImageSettings.Visible = isImageRegion
        ' The reference anchor is taken from an image area, so its group is offered only for
        ' image_region fields.
        grpReference.Visible = isImageRegion

        grpExport.Visible = isDataFieldForOcr


        ' Bildbezogene Steuerelemente
        txtX.Enabled = isImageRegion
        txtY.Enabled = isImageRegion
        txtW.Enabled = isImageRegion
        txtH.Enabled = isImageRegion
        chkSaveCropEditor.Enabled = isImageRegion
        btnDrawRect.Enabled = isImageRegion

        'Quellparameter
        txtSourceParameterEditor.Enabled = isConstant

        ' Metadaten Template Input Combobox
        grpMetadataSelection.Visible = isMetadata
        cmbMetadataKeyEditor.Enabled = isMetadata

        ' Lookup / CSV
        txtLookupFilePathEditor.Enabled = isLookupCsv
        btnBrowseLookupFileEditor.Enabled = isLookupCsv
        txtLookupKeyFieldEditor.Enabled = isLookupCsv
        txtLookupKeyColumnEditor.Enabled = isLookupCsv
        txtLookupReturnFieldEditor.Enabled = isLookupCsv
        txtLookupSeparatorEditor.Enabled = isLookupCsv
        chkLookupHasHeaderEditor.Enabled = isLookupCsv

        lblFormatNameEditor.Visible = Not isLookupCsv
        cmbFormatNameEditor.Visible = Not isLookupCsv


        ' Lookup-Felder sollen keinen Bildausschnitt speichern
        If isLookupCsv Then
            ' Clearing the box here means applying a lookup field stores SaveImageCrop as False.
            chkSaveCropEditor.Checked = False
        End If

        ' Export
        If isDataFieldForOcr Then
            ' Export settings apply only to data fields: the column name is editable only while
            ' export is on, and for helper or action_only the export box is unchecked, so the
            ' applied field is stored with ExportToTable False.
            chkExportToTableEditor.Enabled = True
            txtExportColumnNameEditor.Enabled = chkExportToTableEditor.Checked
        Else
            chkExportToTableEditor.Checked = False
            chkExportToTableEditor.Enabled = False
            txtExportColumnNameEditor.Enabled = False
        End If

    End Sub

    Private Sub btnApplyRect_Click(sender As Object, e As EventArgs) Handles btnApplyRect.Click
        ApplySelectedFieldChanges()
    End Sub

    ''' <summary>
    ''' Validates the editor controls and writes them into the selected field, then renumbers,
    ''' refreshes the list, reselects by the possibly new name and saves the anchor settings.
    ''' Returns False only after showing a validation message; when no field is selected or a
    ''' coordinate box does not hold an Integer, nothing is written and the result is True.
    ''' </summary>
    Private Function ApplySelectedFieldChanges() As Boolean
        Dim selectedField = FindSelectedField()
        Dim x, y, w, h As Integer

        If selectedField IsNot Nothing AndAlso
       Integer.TryParse(txtX.Text, x) AndAlso
       Integer.TryParse(txtY.Text, y) AndAlso
       Integer.TryParse(txtW.Text, w) AndAlso
       Integer.TryParse(txtH.Text, h) Then

            Dim requestedName As String = txtFieldNameEditor.Text.Trim()

            If String.IsNullOrWhiteSpace(requestedName) Then
                MessageBox.Show("Bitte einen Feldnamen eingeben.")
                Return False
            End If

            ' The name must be unique case-insensitively among the other fields, because the list
            ' box and FindSelectedField identify fields by name; ReferenceEquals excludes the
            ' edited field itself, so keeping or recasing its own name passes.
            If FieldDefinitions.Any(Function(f) Not ReferenceEquals(f, selectedField) AndAlso String.Equals(f.Name, requestedName, StringComparison.OrdinalIgnoreCase)) Then
                MessageBox.Show("Ein Feld mit diesem Namen existiert bereits.")
                Return False
            End If

            Dim sourceType As String = If(cmbSourceTypeEditor.Text, "image_region").Trim()
            Dim fieldRole As String = If(cmbFieldRoleEditor.Text, "data").Trim()

            Dim exportToTable As Boolean = chkExportToTableEditor.Checked
            Dim exportColumnName As String = If(txtExportColumnNameEditor.Text, "").Trim()

            ' A blank column name falls back to the field name, so the stored ExportColumnName is
            ' never blank.
            If String.IsNullOrWhiteSpace(exportColumnName) Then
                exportColumnName = requestedName
            End If

            ' Column names must be unique only among exported data fields: the check runs when
            ' this field exports with role data and compares against other fields that are enabled
            ' and exported. Example: another enabled, exported field with column 'Name' rejects
            ' 'name' here, while a disabled one does not.
            If exportToTable AndAlso String.Equals(fieldRole, "data", StringComparison.OrdinalIgnoreCase) AndAlso
           FieldDefinitions.Any(Function(f) Not ReferenceEquals(f, selectedField) AndAlso
                                         f.IsEnabled AndAlso
                                         f.ExportToTable AndAlso
                                         String.Equals(f.GetEffectiveExportColumnName(), exportColumnName, StringComparison.OrdinalIgnoreCase)) Then
                MessageBox.Show("Ein Feld mit diesem Exportspaltennamen existiert bereits.")
                Return False
            End If

            selectedField.Name = requestedName
            selectedField.SourceType = sourceType
            ' SourceParameter comes from the control that edits it for the chosen source: the
            ' metadata combo's key or the constant text box; other sources keep whatever the text
            ' box holds.
            Select Case sourceType.Trim().ToLowerInvariant()

                Case "metadata"

                    ' SelectedValue is the MetadataOption key; with nothing selected it is Nothing
                    ' and the parameter becomes an empty string.
                    selectedField.SourceParameter = If(cmbMetadataKeyEditor.SelectedValue, "").ToString().Trim()

                Case "constant"

                    selectedField.SourceParameter = If(txtSourceParameterEditor.Text, "").Trim()

                Case Else

                    selectedField.SourceParameter = If(txtSourceParameterEditor.Text, "").Trim()

            End Select

            selectedField.LookupFilePath = If(txtLookupFilePathEditor.Text, "").Trim()
            selectedField.LookupKeyField = If(txtLookupKeyFieldEditor.Text, "").Trim()
            selectedField.LookupKeyColumnName = If(txtLookupKeyColumnEditor.Text, "").Trim()
            selectedField.LookupReturnField = If(txtLookupReturnFieldEditor.Text, "").Trim()
            selectedField.LookupSeparator = If(txtLookupSeparatorEditor.Text, ";").Trim()
            selectedField.LookupHasHeader = chkLookupHasHeaderEditor.Checked

            selectedField.X = x
            selectedField.Y = y
            ' Width and height are clamped to at least 1, so a typed 0 or a negative value is
            ' stored as 1; X and Y are stored as typed.
            selectedField.Width = Math.Max(1, w)
            selectedField.Height = Math.Max(1, h)
            ' Under lookup_csv the format box is hidden, but its text is still stored.
            selectedField.FormatName = cmbFormatNameEditor.Text.Trim()

            selectedField.FieldRole = fieldRole

            selectedField.ExportToTable = exportToTable
            selectedField.ExportColumnName = exportColumnName
            selectedField.SaveImageCrop = chkSaveCropEditor.Checked
            selectedField.IsEnabled = chkEnabledEditor.Checked
            ' These assignments overwrite the lookup values set above, so they decide what is
            ' stored; a blank separator becomes ','.
            selectedField.LookupFilePath = If(txtLookupFilePathEditor?.Text, "").Trim()
            selectedField.LookupKeyField = If(txtLookupKeyFieldEditor?.Text, "").Trim()
            selectedField.LookupKeyColumnName = If(txtLookupKeyColumnEditor?.Text, "").Trim()
            selectedField.LookupReturnField = If(txtLookupReturnFieldEditor?.Text, "").Trim()
            selectedField.LookupSeparator = If(txtLookupSeparatorEditor?.Text, ",").Trim()
            If String.IsNullOrWhiteSpace(selectedField.LookupSeparator) Then selectedField.LookupSeparator = ","
            selectedField.LookupHasHeader = If(chkLookupHasHeaderEditor IsNot Nothing, chkLookupHasHeaderEditor.Checked, True)

            ' Renumbering replaces the stored objects, so the selection is restored by name; doing
            ' so raises the selection handler, which reloads the editor from the new object.
            NormalizeFieldOrders()
            RefreshFieldList()
            lstFields1.SelectedItem = selectedField.Name

            ' The anchor's enabled flag and margins are saved with every field apply, not only on
            ' OK.
            SaveReferenceAnchorFromControls()
            picPagePreview.Invalidate()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds an image_region field at 100/100 sized 150x60, placed last in export order, and selects
    ''' it. Example: existing orders 1, 2 and 5 give the new field 6, and renumbering then makes
    ''' them 1, 2, 3, 4.
    ''' </summary>
    Private Sub AddField()
        Dim newField As New FieldDefinition() With {
        .Name = MakeUniqueFieldName("NeuesFeld"),
        .X = 100,
        .Y = 100,
        .Width = 150,
        .Height = 60,
        .SourceType = "image_region",
        .SourceParameter = "",
        .LookupEnabled = False,
        .LookupFilePath = "",
        .LookupKeyField = "",
        .LookupKeyColumnName = "",
        .LookupReturnField = "",
        .LookupSeparator = ",",
        .LookupHasHeader = True,
        .FormatName = "text",
        .FieldRole = "data",
        .ExportToTable = True,
        .ExportColumnName = ""
    }

        newField.ExportOrder = If(FieldDefinitions.Count = 0, 1, FieldDefinitions.Max(Function(f) f.ExportOrder) + 1)
        newField.SaveImageCrop = False
        newField.IsEnabled = True


        FieldDefinitions.Add(newField)

        NormalizeFieldOrders()
        RefreshFieldList()
        ' Selecting by name loads the new field into the editor through the selection handler.
        lstFields1.SelectedItem = newField.Name
        picPagePreview.Invalidate()
    End Sub

    Private Sub btnAddField_Click(sender As Object, e As EventArgs) Handles btnAddField.Click
        AddField()
    End Sub

    ''' <summary>
    ''' Removes the selected field after a Yes answer, renumbers the rest and selects the first one;
    ''' with no fields left, the editor controls are reset to blank values and defaults, with
    ''' Enabled unchecked.
    ''' </summary>
    Private Sub DeleteField()
        Dim selectedField = FindSelectedField()
        If selectedField Is Nothing Then Return

        If MessageBox.Show($"Feld '{selectedField.Name}' wirklich löschen?", "Feld löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Remove finds the field because FindSelectedField returns the object held in
            ' FieldDefinitions.
            FieldDefinitions.Remove(selectedField)

            NormalizeFieldOrders()
            RefreshFieldList()

            If lstFields1.Items.Count > 0 Then
                lstFields1.SelectedIndex = 0
            Else
                txtX.Text = ""
                txtY.Text = ""
                txtW.Text = ""
                txtH.Text = ""
                txtFieldNameEditor.Text = ""
                cmbSourceTypeEditor.Text = "image_region"
                txtSourceParameterEditor.Text = ""
                cmbFormatNameEditor.Text = ""
                cmbFieldRoleEditor.Text = "data"
                chkExportToTableEditor.Checked = True
                txtExportColumnNameEditor.Text = ""
                txtLookupFilePathEditor.Text = ""
                txtLookupKeyFieldEditor.Text = ""
                txtLookupKeyColumnEditor.Text = ""
                txtLookupReturnFieldEditor.Text = ""
                txtLookupSeparatorEditor.Text = ";"
                chkLookupHasHeaderEditor.Checked = True
                chkSaveCropEditor.Checked = False
                chkEnabledEditor.Checked = False

                ' These lines repeat the lookup resets above; the separator ends up ','.
                If txtLookupFilePathEditor IsNot Nothing Then txtLookupFilePathEditor.Text = ""
                If txtLookupKeyFieldEditor IsNot Nothing Then txtLookupKeyFieldEditor.Text = ""
                If txtLookupKeyColumnEditor IsNot Nothing Then txtLookupKeyColumnEditor.Text = ""
                If txtLookupReturnFieldEditor IsNot Nothing Then txtLookupReturnFieldEditor.Text = ""
                If txtLookupSeparatorEditor IsNot Nothing Then txtLookupSeparatorEditor.Text = ","
                If chkLookupHasHeaderEditor IsNot Nothing Then chkLookupHasHeaderEditor.Checked = True

            End If

            picPagePreview.Invalidate()
        End If
    End Sub

    Private Sub btnDeleteField_Click(sender As Object, e As EventArgs) Handles btnDeleteField.Click
        DeleteField()
    End Sub

    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        MoveSelectedField(-1)
    End Sub

    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        MoveSelectedField(1)
    End Sub

    ''' <summary>
    ''' Swaps the selected field with its neighbour in export order (-1 up, +1 down), renumbers 1..n
    ''' and replaces FieldDefinitions. Example: with order A, B, C and C selected, -1 swaps the last
    ''' two, giving A=1, C=2, B=3. At the first or last position the move is ignored.
    ''' </summary>
    Private Sub MoveSelectedField(direction As Integer)
        Dim ordered = GetOrderedFields()
        Dim selectedField = FindSelectedField()
        If selectedField Is Nothing Then Return

        ' The search goes by name because ordered holds Clone results, not the object
        ' FindSelectedField returned.
        Dim currentIndex = ordered.FindIndex(Function(f) String.Equals(f.Name, selectedField.Name, StringComparison.OrdinalIgnoreCase))
        If currentIndex < 0 Then Return

        Dim newIndex = currentIndex + direction
        If newIndex < 0 OrElse newIndex >= ordered.Count Then Return

        Dim temp = ordered(currentIndex)
        ordered(currentIndex) = ordered(newIndex)
        ordered(newIndex) = temp

        For i As Integer = 0 To ordered.Count - 1
            ordered(i).ExportOrder = i + 1
        Next

        ' The new list is built from Clone of the renumbered items, and the selection is restored
        ' by name afterwards.
        FieldDefinitions = ordered.Select(Function(f) f.Clone()).ToList()
        RefreshFieldList()
        lstFields1.SelectedItem = selectedField.Name
        picPagePreview.Invalidate()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Apply runs before normalizing and before storing the anchor. If it shows a validation
        ' message, the dialog stays open so that the edits can be corrected.
        If Not ApplySelectedFieldChanges() Then Return
        ' Renumbering again keeps ExportOrder at 1..n in the returned list even when Apply found
        ' nothing to write.
        NormalizeFieldOrders()
        SaveReferenceAnchorFromControls()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Edits already applied remain in FieldDefinitions and ReferenceAnchor; only the Cancel result
    ''' sets this close apart from OK.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the anchor state into the reference controls; with no anchor the check box is cleared
    ''' and the margins reset to 80. Negative stored margins are shown as 0.
    ''' </summary>
    Private Sub UpdateReferenceAnchorControls()
        If ReferenceAnchor Is Nothing Then
            chkReferenceAnchorEnabled.Checked = False
            txtReferenceMarginX.Text = "80"
            txtReferenceMarginY.Text = "80"
            lblReferenceInfo.Text = "Keine Referenz definiert"
            Return
        End If

        chkReferenceAnchorEnabled.Checked = ReferenceAnchor.IsEnabled
        txtReferenceMarginX.Text = Math.Max(0, ReferenceAnchor.SearchMarginX).ToString()
        txtReferenceMarginY.Text = Math.Max(0, ReferenceAnchor.SearchMarginY).ToString()
        UpdateReferenceInfoLabel()
    End Sub

    ''' <summary>
    ''' Shows 'name @ X/Y' for an anchor that has template image data. Example: an anchor with blank
    ''' AnchorName at X=120, Y=40 reads 'Referenzanker @ 120/40'.
    ''' </summary>
    Private Sub UpdateReferenceInfoLabel()
        If lblReferenceInfo Is Nothing Then Return

        ' An anchor without template image data counts as undefined for the label.
        If ReferenceAnchor Is Nothing OrElse String.IsNullOrWhiteSpace(ReferenceAnchor.TemplateImageBase64) Then
            lblReferenceInfo.Text = "Keine Referenz definiert"
            Return
        End If

        Dim sourceName As String = ReferenceAnchor.AnchorName
        If String.IsNullOrWhiteSpace(sourceName) Then sourceName = "Referenzanker"
        lblReferenceInfo.Text = sourceName & " @ " & ReferenceAnchor.X.ToString() & "/" & ReferenceAnchor.Y.ToString()
    End Sub

    ''' <summary>
    ''' Copies the check box and margins from the controls into the existing anchor.
    ''' Integer.TryParse writes 0 when parsing fails, so a non-numeric margin becomes 0, and
    ''' negative numbers are raised to 0. Example: '-15' and 'abc' both store 0.
    ''' </summary>
    Private Sub SaveReferenceAnchorFromControls()
        If chkReferenceAnchorEnabled Is Nothing Then Return

        Dim marginX As Integer = 80
        Dim marginY As Integer = 80
        Integer.TryParse(If(txtReferenceMarginX?.Text, "80"), marginX)
        Integer.TryParse(If(txtReferenceMarginY?.Text, "80"), marginY)
        marginX = Math.Max(0, marginX)
        marginY = Math.Max(0, marginY)

        ' Without an anchor there is nothing to enable, so a checked box is unchecked and the
        ' margins are not kept.
        If ReferenceAnchor Is Nothing Then
            If chkReferenceAnchorEnabled.Checked Then
                chkReferenceAnchorEnabled.Checked = False
            End If
            Return
        End If

        ReferenceAnchor.IsEnabled = chkReferenceAnchorEnabled.Checked
        ReferenceAnchor.SearchMarginX = marginX
        ReferenceAnchor.SearchMarginY = marginY
        UpdateReferenceInfoLabel()
    End Sub

    ''' <summary>
    ''' Captures the selected image_region field's area of the preview bitmap as the reference
    ''' template and creates a new anchor with the field's rectangle and the current margins. It
    ''' needs a selected field and a loaded preview; a failure while cropping or encoding is
    ''' reported in a message box and leaves the previous anchor in place.
    ''' </summary>
    Private Sub btnUseCurrentFieldAsReference_Click(sender As Object, e As EventArgs) Handles btnUseCurrentFieldAsReference.Click
        Dim selectedField = FindSelectedField()
        If selectedField Is Nothing Then
            MessageBox.Show("Bitte zuerst ein Feld auswählen, das als Referenz dienen soll.")
            Return
        End If

        If picPagePreview.PreviewBitmap Is Nothing Then
            MessageBox.Show("Es ist keine Vorschaugrafik geladen.")
            Return
        End If

        ' A field with no source type counts as image_region here, matching the default used
        ' elsewhere in the form.
        If Not String.Equals(If(selectedField.SourceType, "image_region"), "image_region", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("Als Referenz kann aktuell nur ein bildbasiertes Feld verwendet werden.")
            Return
        End If

        Dim marginX As Integer = 80
        Dim marginY As Integer = 80
        Integer.TryParse(If(txtReferenceMarginX?.Text, "80"), marginX)
        Integer.TryParse(If(txtReferenceMarginY?.Text, "80"), marginY)
        marginX = Math.Max(0, marginX)
        marginY = Math.Max(0, marginY)

        Try
            ' The crop is copied into a new Bitmap before PNG encoding; both are disposed after
            ' the Using block, and only the Base64 text stays in the anchor.
            Using crop = GetCropBitmap(picPagePreview.PreviewBitmap, selectedField.ToRectangle()),
                  referenceBmp = New Bitmap(crop)
                ReferenceAnchor = New ReferenceAnchorDefinition() With {
                .IsEnabled = True,
                .AnchorName = selectedField.Name,
                .X = selectedField.X,
                .Y = selectedField.Y,
                .Width = selectedField.Width,
                .Height = selectedField.Height,
                .SearchMarginX = marginX,
                .SearchMarginY = marginY,
                .TemplateImageBase64 = BitmapToBase64Png(referenceBmp)
            }
            End Using

            ' UpdateReferenceAnchorControls then rewrites the margin boxes and the label from the
            ' new anchor.
            chkReferenceAnchorEnabled.Checked = True
            UpdateReferenceAnchorControls()
            picPagePreview.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Referenz konnte nicht erstellt werden: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Dropping the anchor resets the controls to their defaults and removes the blue anchor frame
    ''' from the overlay.
    ''' </summary>
    Private Sub btnClearReferenceAnchor_Click(sender As Object, e As EventArgs) Handles btnClearReferenceAnchor.Click
        ReferenceAnchor = Nothing
        UpdateReferenceAnchorControls()
        picPagePreview.Invalidate()
    End Sub

    ''' <summary>
    ''' Encodes the bitmap as PNG into memory and returns those bytes as a Base64 string, the form
    ''' in which the anchor template is stored.
    ''' </summary>
    Private Function BitmapToBase64Png(bmp As Bitmap) As String
        Using ms As New IO.MemoryStream()
            bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Toggles draw mode and shows it on the button; the mode stays on across several drags until
    ''' toggled off.
    ''' </summary>
    Private Sub btnDrawRect_Click(sender As Object, e As EventArgs) Handles btnDrawRect.Click

        drawModeEnabled = Not drawModeEnabled

        btnDrawRect.BackColor = If(drawModeEnabled, Color.LightGreen, SystemColors.Control)
        btnDrawRect.Text = If(drawModeEnabled, "Zeichenmodus: AN", "Rechteck zeichnen")

    End Sub

    ''' <summary>
    ''' Returns the built-in format names followed by custom format keys, skipping blank keys and
    ''' keys that differ from an existing name only in case. Example: a custom key 'Date' is skipped
    ''' because 'date' is built in, while 'my_format' is appended.
    ''' </summary>
    Private Function GetAvailableFormatNames() As List(Of String)
        Dim items As New List(Of String) From {
        "text",
        "case",
        "plate",
        "plate_compact_with_space",
        "gender",
        "gender_guess",
        "zip",
        "street",
        "date",
        "first_name",
        "last_name",
        "zip_only",
        "city_only",
        "empty"
    }

        If CustomFormats IsNot Nothing Then
            For Each kvp In CustomFormats
                If Not String.IsNullOrWhiteSpace(kvp.Key) AndAlso
                   Not items.Any(Function(x) String.Equals(x, kvp.Key, StringComparison.OrdinalIgnoreCase)) Then
                    items.Add(kvp.Key)
                End If
            Next
        End If

        Return items
    End Function

    ''' <summary>
    ''' A left press starts either a rectangle drag or a pan, depending on draw mode; other buttons
    ''' only repaint. Nothing starts without a preview bitmap.
    ''' </summary>
    Private Sub picPagePreview_MouseDown(sender As Object, e As MouseEventArgs) Handles picPagePreview.MouseDown


        If picPagePreview.PreviewBitmap Is Nothing Then Exit Sub

        If e.Button = MouseButtons.Left Then
            If drawModeEnabled Then
                isDragging = True
                isPanning = False
                dragStart = e.Location
                dragCurrent = e.Location
            Else
                isPanning = True
                isDragging = False
                panStart = e.Location
                ' The offset at press time is kept so MouseMove can compute the new offset from
                ' the total movement.
                panStartOffset = picPagePreview.PanOffset
            End If
        End If

        picPagePreview.Invalidate()
    End Sub

    ''' <summary>
    ''' Example pan: pressed at 100/100 with offset 10/20, the mouse now at 130/90 sets the offset
    ''' to 40/10.
    ''' </summary>
    Private Sub picPagePreview_MouseMove(sender As Object, e As MouseEventArgs) Handles picPagePreview.MouseMove
        If isDragging Then
            dragCurrent = e.Location
            picPagePreview.Invalidate()
        ElseIf isPanning Then
            Dim deltaX = e.X - panStart.X
            Dim deltaY = e.Y - panStart.Y
            picPagePreview.PanOffset = New Point(panStartOffset.X + deltaX, panStartOffset.Y + deltaY)
            picPagePreview.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' On left release a pan simply ends; a drag with a bitmap and a selected field is converted
    ''' from display to image coordinates and applied to that field through the coordinate boxes.
    ''' </summary>
    Private Sub picPagePreview_MouseUp(sender As Object, e As MouseEventArgs) Handles picPagePreview.MouseUp
        If e.Button = MouseButtons.Left Then
            If isPanning Then
                isPanning = False
                picPagePreview.Invalidate()
            ElseIf isDragging AndAlso picPagePreview.PreviewBitmap IsNot Nothing AndAlso lstFields1.SelectedItem IsNot Nothing Then
                isDragging = False
                dragCurrent = e.Location

                Dim imageRect = picPagePreview.GetCurrentImageDisplayRectangle()
                Dim normalizedZoomRect = ZoomPanHelpers.GetNormalizedRect(dragStart, dragCurrent)
                ' The translation uses the image's current display rectangle and its pixel size,
                ' so the values written below are image pixels, not mouse positions.
                Dim imageRelativeRect = ZoomPanHelpers.TranslateZoomRectToImageRect(normalizedZoomRect, imageRect, picPagePreview.PreviewBitmap.Size)

                txtX.Text = imageRelativeRect.X.ToString()
                txtY.Text = imageRelativeRect.Y.ToString()
                txtW.Text = imageRelativeRect.Width.ToString()
                txtH.Text = imageRelativeRect.Height.ToString()
                ' Applying runs the full validation, so a blank or duplicate name in the editor
                ' blocks the new rectangle and shows the message; the coordinate boxes still keep
                ' the drawn values.
                ApplySelectedFieldChanges()
                picPagePreview.Invalidate()
            Else
                ' A drag with no field selected ends here without a rectangle.
                isDragging = False
                picPagePreview.Invalidate()
            End If
        End If
    End Sub

    Private Sub picPagePreview_MouseEnter(sender As Object, e As EventArgs) Handles picPagePreview.MouseEnter
        picPagePreview.Focus()
    End Sub

    ''' <summary>
    ''' Paints onto the preview after the image: every field in export order with its name label,
    ''' the enabled anchor and the rectangle being dragged. Field and anchor rectangles are held in
    ''' image pixels and are translated to display coordinates with the event's ImageRectangle and
    ''' ImageSize.
    ''' </summary>
    Private Sub picPagePreview_DrawOverlay(sender As Object, e As ZoomPanDrawEventArgs) Handles picPagePreview.DrawOverlay
        If picPagePreview.PreviewBitmap Is Nothing Then Exit Sub

        Dim imagePanel = e.ImageRectangle
        Dim selectedField = FindSelectedField()

        Using redPen As New Pen(Color.Red, 1)
            Using highlightPen As New Pen(Color.LimeGreen, 2)
                Using labelFont As New Font("Segoe UI", 6.5, FontStyle.Regular)

                    ' Disabled fields are drawn as well; the selected one gets a translucent lime
                    ' fill (alpha 35) and a 2 px green frame, all others a 1 px red frame.
                    For Each field In GetOrderedFields()
                        Dim fieldZoomRect = ZoomPanHelpers.TranslateImageRectToZoomRect(field.ToRectangle(), imagePanel, e.ImageSize)

                        If selectedField IsNot Nothing AndAlso String.Equals(field.Name, selectedField.Name, StringComparison.OrdinalIgnoreCase) Then
                            Using fillBrush As New SolidBrush(Color.FromArgb(35, Color.Lime))
                                e.Graphics.FillRectangle(fillBrush, fieldZoomRect)
                            End Using
                            e.Graphics.DrawRectangle(highlightPen, fieldZoomRect)
                        Else
                            e.Graphics.DrawRectangle(redPen, fieldZoomRect)
                        End If

                        Dim label = field.Name
                        Dim labelSize = e.Graphics.MeasureString(label, labelFont)
                        ' The label sits just above the frame, and Math.Max keeps it inside the
                        ' control at the top edge. Example: a frame at display Y=5 with a 12 px
                        ' label would start at -8, so it is placed at 0 and overlaps the frame.
                        Dim labelRect As New RectangleF(fieldZoomRect.X, Math.Max(0, fieldZoomRect.Y - labelSize.Height - 1), labelSize.Width + 4, labelSize.Height)

                        Using labelBackBrush As New SolidBrush(Color.FromArgb(180, 255, 255, 180))
                            e.Graphics.FillRectangle(labelBackBrush, labelRect)
                        End Using

                        e.Graphics.DrawString(label, labelFont, Brushes.Black, labelRect.X + 2, labelRect.Y)
                    Next

                    ' The anchor frame is drawn only while the anchor is enabled.
                    If ReferenceAnchor IsNot Nothing AndAlso ReferenceAnchor.IsEnabled Then
                        Dim anchorZoomRect = ZoomPanHelpers.TranslateImageRectToZoomRect(
                        New Rectangle(ReferenceAnchor.X, ReferenceAnchor.Y, ReferenceAnchor.Width, ReferenceAnchor.Height),
                        imagePanel,
                        e.ImageSize)

                        Using anchorPen As New Pen(Color.DeepSkyBlue, 2)
                            e.Graphics.DrawRectangle(anchorPen, anchorZoomRect)
                        End Using
                    End If


                    ' dragStart and dragCurrent are already display coordinates, so the drag
                    ' rectangle is drawn without translation.
                    If isDragging Then
                        Dim tempRect As Rectangle = ZoomPanHelpers.GetNormalizedRect(dragStart, dragCurrent)
                        e.Graphics.DrawRectangle(highlightPen, tempRect)
                    End If

                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Opens a file dialog for the lookup CSV, starting where the current path text points, and
    ''' writes the chosen file back to the text box.
    ''' </summary>
    Private Sub btnBrowseLookupFileEditor_Click(sender As Object, e As EventArgs) Handles btnBrowseLookupFileEditor.Click
        Using ofd As New OpenFileDialog()
            ofd.Title = "CSV-Datei für Lookup auswählen"
            ofd.Filter = "CSV-Dateien (*.csv;*.txt)|*.csv;*.txt|Alle Dateien (*.*)|*.*"
            ofd.Multiselect = False
            ofd.CheckFileExists = True

            ' The starting folder comes from, in this order, an existing file's folder and name,
            ' an existing folder, or the parent folder of the text. A pattern such as the
            ' tooltip's map*.csv is neither file nor folder, so its parent is used when it exists;
            ' exceptions from path parsing leave the dialog's default folder.
            If Not String.IsNullOrWhiteSpace(txtLookupFilePathEditor.Text) Then
                Try
                    Dim currentPath = txtLookupFilePathEditor.Text

                    ' Wenn Datei bereits exisitiert -> Fall auslesen
                    If IO.File.Exists(currentPath) Then
                        ofd.InitialDirectory = IO.Path.GetDirectoryName(currentPath)
                        ofd.FileName = IO.Path.GetFileName(currentPath)
                    ElseIf IO.Directory.Exists(currentPath) Then
                        ' Exisitiert noch nicht, Verzeichnis ist verfügbar --> verwenden
                        ofd.InitialDirectory = currentPath
                    Else
                        ' Pfad verweist auf exisitierendes Verzeichnis? -> Oberes Verzeichnis verwenden
                        Dim parentDir = IO.Path.GetDirectoryName(currentPath)
                        If Not String.IsNullOrEmpty(parentDir) AndAlso IO.Directory.Exists(parentDir) Then
                            ofd.InitialDirectory = parentDir
                        End If
                    End If
                Catch ex As Exception
                    ' Pfad Verzeichnis/Datei nicht auslesbar?
                End Try
            End If

            ' Cancelling leaves the path text unchanged.
            If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

            txtLookupFilePathEditor.Text = ofd.FileName
        End Using
    End Sub

    ''' <summary>
    ''' The context menu entries call the same methods as the buttons.
    ''' </summary>
    Private Sub NachObenVerschiebenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NachObenVerschiebenToolStripMenuItem.Click
        MoveSelectedField(-1)
    End Sub

    Private Sub NachUntenVerschiebenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NachUntenVerschiebenToolStripMenuItem.Click
        MoveSelectedField(1)
    End Sub

    Private Sub NeuHinzufügenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NeuHinzufügenToolStripMenuItem.Click
        AddField()
    End Sub

    Private Sub FeldLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FeldLöschenToolStripMenuItem.Click
        DeleteField()
    End Sub

    ''' <summary>
    ''' Opens the program settings with Show rather than ShowDialog, so this editor stays usable;
    ''' the format combo box here is not refilled afterwards.
    ''' </summary>
    Private Sub btn_show_format_settings_dialog_Click(sender As Object, e As EventArgs) Handles btn_show_format_settings_dialog.Click
        Dim f As New program_settings()
        f.TabControl1.SelectedIndex = 1 ' Zum 2. Tab wechseln
        f.Show()
    End Sub
End Class
