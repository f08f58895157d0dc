<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRectEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRectEditor))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnDeleteField = New System.Windows.Forms.Button()
        Me.btnAddField = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstFields1 = New System.Windows.Forms.ListBox()
        Me.ContextMenuStrip_lstFields1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FeldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuHinzufügenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FeldLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NachObenVerschiebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NachUntenVerschiebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDrawRect = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.txtW = New System.Windows.Forms.TextBox()
        Me.txtH = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.grpSourceGeneral = New System.Windows.Forms.GroupBox()
        Me.chkEnabledEditor = New System.Windows.Forms.CheckBox()
        Me.cmbFieldRoleEditor = New System.Windows.Forms.ComboBox()
        Me.lblFieldRoleEditor = New System.Windows.Forms.Label()
        Me.cmbFormatNameEditor = New System.Windows.Forms.ComboBox()
        Me.lblFormatNameEditor = New System.Windows.Forms.Label()
        Me.cmbSourceTypeEditor = New System.Windows.Forms.ComboBox()
        Me.lblSourceTypeEditor = New System.Windows.Forms.Label()
        Me.txtFieldNameEditor = New System.Windows.Forms.TextBox()
        Me.lblFieldNameEditor = New System.Windows.Forms.Label()
        Me.grpMetadataSelection = New System.Windows.Forms.GroupBox()
        Me.cmbMetadataKeyEditor = New System.Windows.Forms.ComboBox()
        Me.grpSourceParameter = New System.Windows.Forms.GroupBox()
        Me.txtSourceParameterEditor = New System.Windows.Forms.TextBox()
        Me.lblSourceParameterEditor = New System.Windows.Forms.Label()
        Me.grpLookupCsv = New System.Windows.Forms.GroupBox()
        Me.chkLookupHasHeaderEditor = New System.Windows.Forms.CheckBox()
        Me.txtLookupSeparatorEditor = New System.Windows.Forms.TextBox()
        Me.lblLookupSeparatorEditor = New System.Windows.Forms.Label()
        Me.txtLookupReturnFieldEditor = New System.Windows.Forms.TextBox()
        Me.lblLookupReturnFieldEditor = New System.Windows.Forms.Label()
        Me.txtLookupKeyColumnEditor = New System.Windows.Forms.TextBox()
        Me.lblLookupKeyColumnEditor = New System.Windows.Forms.Label()
        Me.txtLookupKeyFieldEditor = New System.Windows.Forms.TextBox()
        Me.lblLookupKeyFieldEditor = New System.Windows.Forms.Label()
        Me.btnBrowseLookupFileEditor = New System.Windows.Forms.Button()
        Me.txtLookupFilePathEditor = New System.Windows.Forms.TextBox()
        Me.lblLookupFilePathEditor = New System.Windows.Forms.Label()
        Me.grpExport = New System.Windows.Forms.GroupBox()
        Me.chkExportToTableEditor = New System.Windows.Forms.CheckBox()
        Me.lblExportColumnNameEditor = New System.Windows.Forms.Label()
        Me.txtExportColumnNameEditor = New System.Windows.Forms.TextBox()
        Me.grpImageSettings = New System.Windows.Forms.GroupBox()
        Me.chkSaveCropEditor = New System.Windows.Forms.CheckBox()
        Me.grpReference = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblReferenceInfo = New System.Windows.Forms.Label()
        Me.txtReferenceMarginY = New System.Windows.Forms.TextBox()
        Me.txtReferenceMarginX = New System.Windows.Forms.TextBox()
        Me.lblReferenceMargin = New System.Windows.Forms.Label()
        Me.btnClearReferenceAnchor = New System.Windows.Forms.Button()
        Me.btnUseCurrentFieldAsReference = New System.Windows.Forms.Button()
        Me.chkReferenceAnchorEnabled = New System.Windows.Forms.CheckBox()
        Me.btnApplyRect = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.picPagePreview = New MultiFieldOCR2CSV_2026.ZoomPanImageBox()
        Me.btn_show_format_settings_dialog = New System.Windows.Forms.Button()
        Me.ContextMenuStrip_lstFields1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.grpSourceGeneral.SuspendLayout()
        Me.grpMetadataSelection.SuspendLayout()
        Me.grpSourceParameter.SuspendLayout()
        Me.grpLookupCsv.SuspendLayout()
        Me.grpExport.SuspendLayout()
        Me.grpImageSettings.SuspendLayout()
        Me.grpReference.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.picPagePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown.BackColor = System.Drawing.Color.Teal
        Me.btnMoveDown.FlatAppearance.BorderSize = 0
        Me.btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveDown.Location = New System.Drawing.Point(211, 805)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(34, 30)
        Me.btnMoveDown.TabIndex = 3
        Me.btnMoveDown.Text = "↓"
        Me.ToolTip1.SetToolTip(Me.btnMoveDown, "aktuelles Feld eine Zeile nach unten verschieben." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Die Reihenfolge der angezeigte" &
        "n Datenfelder bestimmt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "auch die Reihenfolge der Export Datei (Excel,CSV,XML,usw.)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.btnMoveDown.UseVisualStyleBackColor = False
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoveUp.BackColor = System.Drawing.Color.Teal
        Me.btnMoveUp.FlatAppearance.BorderSize = 0
        Me.btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveUp.Location = New System.Drawing.Point(175, 805)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(31, 30)
        Me.btnMoveUp.TabIndex = 2
        Me.btnMoveUp.Text = "↑"
        Me.ToolTip1.SetToolTip(Me.btnMoveUp, "aktuelles Feld eine Zeile nach oben verschieben." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Die Reihenfolge der angezeigten" &
        " Datenfelder bestimmt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "auch die Reihenfolge der Export Datei (Excel,CSV,XML,usw.)")
        Me.btnMoveUp.UseVisualStyleBackColor = False
        '
        'btnDeleteField
        '
        Me.btnDeleteField.BackColor = System.Drawing.Color.Teal
        Me.btnDeleteField.FlatAppearance.BorderSize = 0
        Me.btnDeleteField.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteField.Location = New System.Drawing.Point(211, 8)
        Me.btnDeleteField.Name = "btnDeleteField"
        Me.btnDeleteField.Size = New System.Drawing.Size(34, 30)
        Me.btnDeleteField.TabIndex = 1
        Me.btnDeleteField.Text = "🗑️"
        Me.ToolTip1.SetToolTip(Me.btnDeleteField, "aktuelles Feld löschen")
        Me.btnDeleteField.UseVisualStyleBackColor = False
        '
        'btnAddField
        '
        Me.btnAddField.BackColor = System.Drawing.Color.Teal
        Me.btnAddField.FlatAppearance.BorderSize = 0
        Me.btnAddField.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddField.Location = New System.Drawing.Point(172, 8)
        Me.btnAddField.Name = "btnAddField"
        Me.btnAddField.Size = New System.Drawing.Size(34, 30)
        Me.btnAddField.TabIndex = 0
        Me.btnAddField.Text = "➕"
        Me.ToolTip1.SetToolTip(Me.btnAddField, "Neues Feld hinzufügen")
        Me.btnAddField.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Bildausschnitt Feld:"
        '
        'lstFields1
        '
        Me.lstFields1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstFields1.ContextMenuStrip = Me.ContextMenuStrip_lstFields1
        Me.lstFields1.FormattingEnabled = True
        Me.lstFields1.ItemHeight = 20
        Me.lstFields1.Location = New System.Drawing.Point(12, 49)
        Me.lstFields1.Name = "lstFields1"
        Me.lstFields1.Size = New System.Drawing.Size(233, 724)
        Me.lstFields1.TabIndex = 1
        '
        'ContextMenuStrip_lstFields1
        '
        Me.ContextMenuStrip_lstFields1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip_lstFields1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FeldToolStripMenuItem, Me.NachObenVerschiebenToolStripMenuItem, Me.NachUntenVerschiebenToolStripMenuItem})
        Me.ContextMenuStrip_lstFields1.Name = "ContextMenuStrip_lstFields1"
        Me.ContextMenuStrip_lstFields1.Size = New System.Drawing.Size(284, 100)
        '
        'FeldToolStripMenuItem
        '
        Me.FeldToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuHinzufügenToolStripMenuItem, Me.FeldLöschenToolStripMenuItem})
        Me.FeldToolStripMenuItem.Name = "FeldToolStripMenuItem"
        Me.FeldToolStripMenuItem.Size = New System.Drawing.Size(283, 32)
        Me.FeldToolStripMenuItem.Text = "Feld"
        '
        'NeuHinzufügenToolStripMenuItem
        '
        Me.NeuHinzufügenToolStripMenuItem.Name = "NeuHinzufügenToolStripMenuItem"
        Me.NeuHinzufügenToolStripMenuItem.Size = New System.Drawing.Size(269, 34)
        Me.NeuHinzufügenToolStripMenuItem.Text = "➕ Neu hinzufügen"
        '
        'FeldLöschenToolStripMenuItem
        '
        Me.FeldLöschenToolStripMenuItem.Name = "FeldLöschenToolStripMenuItem"
        Me.FeldLöschenToolStripMenuItem.Size = New System.Drawing.Size(269, 34)
        Me.FeldLöschenToolStripMenuItem.Text = "🗑️ Feld löschen"
        '
        'NachObenVerschiebenToolStripMenuItem
        '
        Me.NachObenVerschiebenToolStripMenuItem.Name = "NachObenVerschiebenToolStripMenuItem"
        Me.NachObenVerschiebenToolStripMenuItem.Size = New System.Drawing.Size(283, 32)
        Me.NachObenVerschiebenToolStripMenuItem.Text = "↑ nach oben verschieben"
        '
        'NachUntenVerschiebenToolStripMenuItem
        '
        Me.NachUntenVerschiebenToolStripMenuItem.Name = "NachUntenVerschiebenToolStripMenuItem"
        Me.NachUntenVerschiebenToolStripMenuItem.Size = New System.Drawing.Size(283, 32)
        Me.NachUntenVerschiebenToolStripMenuItem.Text = "↓ nach unten verschieben"
        '
        'btnDrawRect
        '
        Me.btnDrawRect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDrawRect.BackColor = System.Drawing.Color.Teal
        Me.btnDrawRect.FlatAppearance.BorderSize = 0
        Me.btnDrawRect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDrawRect.ForeColor = System.Drawing.Color.White
        Me.btnDrawRect.Location = New System.Drawing.Point(12, 847)
        Me.btnDrawRect.Name = "btnDrawRect"
        Me.btnDrawRect.Size = New System.Drawing.Size(233, 40)
        Me.btnDrawRect.TabIndex = 2
        Me.btnDrawRect.Text = "[Scan Bereich neu zeichnen]"
        Me.btnDrawRect.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtX)
        Me.Panel1.Controls.Add(Me.txtY)
        Me.Panel1.Controls.Add(Me.txtW)
        Me.Panel1.Controls.Add(Me.txtH)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 843)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(687, 39)
        Me.Panel1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "X/Y Koordinaten:"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(138, 7)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(59, 26)
        Me.txtX.TabIndex = 1
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(207, 7)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(59, 26)
        Me.txtY.TabIndex = 2
        '
        'txtW
        '
        Me.txtW.Location = New System.Drawing.Point(295, 7)
        Me.txtW.Name = "txtW"
        Me.txtW.Size = New System.Drawing.Size(59, 26)
        Me.txtW.TabIndex = 3
        '
        'txtH
        '
        Me.txtH.Location = New System.Drawing.Point(364, 7)
        Me.txtH.Name = "txtH"
        Me.txtH.Size = New System.Drawing.Size(59, 26)
        Me.txtH.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(491, 882)
        Me.Panel2.TabIndex = 5
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.grpSourceGeneral)
        Me.FlowLayoutPanel1.Controls.Add(Me.grpMetadataSelection)
        Me.FlowLayoutPanel1.Controls.Add(Me.grpSourceParameter)
        Me.FlowLayoutPanel1.Controls.Add(Me.grpLookupCsv)
        Me.FlowLayoutPanel1.Controls.Add(Me.grpExport)
        Me.FlowLayoutPanel1.Controls.Add(Me.grpImageSettings)
        Me.FlowLayoutPanel1.Controls.Add(Me.grpReference)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnApplyRect)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(491, 882)
        Me.FlowLayoutPanel1.TabIndex = 10
        '
        'grpSourceGeneral
        '
        Me.grpSourceGeneral.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSourceGeneral.Controls.Add(Me.btn_show_format_settings_dialog)
        Me.grpSourceGeneral.Controls.Add(Me.chkEnabledEditor)
        Me.grpSourceGeneral.Controls.Add(Me.cmbFieldRoleEditor)
        Me.grpSourceGeneral.Controls.Add(Me.lblFieldRoleEditor)
        Me.grpSourceGeneral.Controls.Add(Me.cmbFormatNameEditor)
        Me.grpSourceGeneral.Controls.Add(Me.lblFormatNameEditor)
        Me.grpSourceGeneral.Controls.Add(Me.cmbSourceTypeEditor)
        Me.grpSourceGeneral.Controls.Add(Me.lblSourceTypeEditor)
        Me.grpSourceGeneral.Controls.Add(Me.txtFieldNameEditor)
        Me.grpSourceGeneral.Controls.Add(Me.lblFieldNameEditor)
        Me.grpSourceGeneral.Location = New System.Drawing.Point(3, 3)
        Me.grpSourceGeneral.Name = "grpSourceGeneral"
        Me.grpSourceGeneral.Size = New System.Drawing.Size(463, 106)
        Me.grpSourceGeneral.TabIndex = 4
        Me.grpSourceGeneral.TabStop = False
        Me.grpSourceGeneral.Text = "Feld"
        '
        'chkEnabledEditor
        '
        Me.chkEnabledEditor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnabledEditor.AutoSize = True
        Me.chkEnabledEditor.Location = New System.Drawing.Point(381, 83)
        Me.chkEnabledEditor.Name = "chkEnabledEditor"
        Me.chkEnabledEditor.Size = New System.Drawing.Size(69, 24)
        Me.chkEnabledEditor.TabIndex = 8
        Me.chkEnabledEditor.Text = "Aktiv"
        Me.ToolTip1.SetToolTip(Me.chkEnabledEditor, "Aktuelle Feld Definition während der Verarbeitung mit berücksichtigen")
        Me.chkEnabledEditor.UseVisualStyleBackColor = True
        '
        'cmbFieldRoleEditor
        '
        Me.cmbFieldRoleEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFieldRoleEditor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFieldRoleEditor.FormattingEnabled = True
        Me.cmbFieldRoleEditor.Location = New System.Drawing.Point(271, 49)
        Me.cmbFieldRoleEditor.Name = "cmbFieldRoleEditor"
        Me.cmbFieldRoleEditor.Size = New System.Drawing.Size(177, 28)
        Me.cmbFieldRoleEditor.TabIndex = 7
        '
        'lblFieldRoleEditor
        '
        Me.lblFieldRoleEditor.AutoSize = True
        Me.lblFieldRoleEditor.Location = New System.Drawing.Point(205, 53)
        Me.lblFieldRoleEditor.Name = "lblFieldRoleEditor"
        Me.lblFieldRoleEditor.Size = New System.Drawing.Size(45, 20)
        Me.lblFieldRoleEditor.TabIndex = 6
        Me.lblFieldRoleEditor.Text = "Rolle"
        '
        'cmbFormatNameEditor
        '
        Me.cmbFormatNameEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFormatNameEditor.FormattingEnabled = True
        Me.cmbFormatNameEditor.Location = New System.Drawing.Point(271, 15)
        Me.cmbFormatNameEditor.Name = "cmbFormatNameEditor"
        Me.cmbFormatNameEditor.Size = New System.Drawing.Size(140, 28)
        Me.cmbFormatNameEditor.TabIndex = 5
        '
        'lblFormatNameEditor
        '
        Me.lblFormatNameEditor.AutoSize = True
        Me.lblFormatNameEditor.Location = New System.Drawing.Point(200, 18)
        Me.lblFormatNameEditor.Name = "lblFormatNameEditor"
        Me.lblFormatNameEditor.Size = New System.Drawing.Size(60, 20)
        Me.lblFormatNameEditor.TabIndex = 4
        Me.lblFormatNameEditor.Text = "Format"
        '
        'cmbSourceTypeEditor
        '
        Me.cmbSourceTypeEditor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSourceTypeEditor.FormattingEnabled = True
        Me.cmbSourceTypeEditor.Location = New System.Drawing.Point(60, 46)
        Me.cmbSourceTypeEditor.Name = "cmbSourceTypeEditor"
        Me.cmbSourceTypeEditor.Size = New System.Drawing.Size(136, 28)
        Me.cmbSourceTypeEditor.TabIndex = 3
        '
        'lblSourceTypeEditor
        '
        Me.lblSourceTypeEditor.AutoSize = True
        Me.lblSourceTypeEditor.Location = New System.Drawing.Point(8, 52)
        Me.lblSourceTypeEditor.Name = "lblSourceTypeEditor"
        Me.lblSourceTypeEditor.Size = New System.Drawing.Size(54, 20)
        Me.lblSourceTypeEditor.TabIndex = 2
        Me.lblSourceTypeEditor.Text = "Quelle"
        '
        'txtFieldNameEditor
        '
        Me.txtFieldNameEditor.Location = New System.Drawing.Point(60, 18)
        Me.txtFieldNameEditor.Name = "txtFieldNameEditor"
        Me.txtFieldNameEditor.Size = New System.Drawing.Size(136, 26)
        Me.txtFieldNameEditor.TabIndex = 1
        '
        'lblFieldNameEditor
        '
        Me.lblFieldNameEditor.AutoSize = True
        Me.lblFieldNameEditor.Location = New System.Drawing.Point(8, 21)
        Me.lblFieldNameEditor.Name = "lblFieldNameEditor"
        Me.lblFieldNameEditor.Size = New System.Drawing.Size(51, 20)
        Me.lblFieldNameEditor.TabIndex = 0
        Me.lblFieldNameEditor.Text = "Name"
        '
        'grpMetadataSelection
        '
        Me.grpMetadataSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpMetadataSelection.Controls.Add(Me.cmbMetadataKeyEditor)
        Me.grpMetadataSelection.Location = New System.Drawing.Point(3, 115)
        Me.grpMetadataSelection.Name = "grpMetadataSelection"
        Me.grpMetadataSelection.Size = New System.Drawing.Size(463, 60)
        Me.grpMetadataSelection.TabIndex = 10
        Me.grpMetadataSelection.TabStop = False
        Me.grpMetadataSelection.Text = "Datei Metadaten Auswahl"
        '
        'cmbMetadataKeyEditor
        '
        Me.cmbMetadataKeyEditor.FormattingEnabled = True
        Me.cmbMetadataKeyEditor.Location = New System.Drawing.Point(12, 25)
        Me.cmbMetadataKeyEditor.Name = "cmbMetadataKeyEditor"
        Me.cmbMetadataKeyEditor.Size = New System.Drawing.Size(238, 28)
        Me.cmbMetadataKeyEditor.TabIndex = 9
        '
        'grpSourceParameter
        '
        Me.grpSourceParameter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSourceParameter.Controls.Add(Me.txtSourceParameterEditor)
        Me.grpSourceParameter.Controls.Add(Me.lblSourceParameterEditor)
        Me.grpSourceParameter.Location = New System.Drawing.Point(3, 181)
        Me.grpSourceParameter.Name = "grpSourceParameter"
        Me.grpSourceParameter.Size = New System.Drawing.Size(463, 50)
        Me.grpSourceParameter.TabIndex = 5
        Me.grpSourceParameter.TabStop = False
        Me.grpSourceParameter.Text = "Quellparameter"
        '
        'txtSourceParameterEditor
        '
        Me.txtSourceParameterEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSourceParameterEditor.Location = New System.Drawing.Point(123, 20)
        Me.txtSourceParameterEditor.Name = "txtSourceParameterEditor"
        Me.txtSourceParameterEditor.Size = New System.Drawing.Size(325, 26)
        Me.txtSourceParameterEditor.TabIndex = 1
        '
        'lblSourceParameterEditor
        '
        Me.lblSourceParameterEditor.AutoSize = True
        Me.lblSourceParameterEditor.Location = New System.Drawing.Point(8, 23)
        Me.lblSourceParameterEditor.Name = "lblSourceParameterEditor"
        Me.lblSourceParameterEditor.Size = New System.Drawing.Size(83, 20)
        Me.lblSourceParameterEditor.TabIndex = 0
        Me.lblSourceParameterEditor.Text = "Parameter"
        '
        'grpLookupCsv
        '
        Me.grpLookupCsv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLookupCsv.Controls.Add(Me.chkLookupHasHeaderEditor)
        Me.grpLookupCsv.Controls.Add(Me.txtLookupSeparatorEditor)
        Me.grpLookupCsv.Controls.Add(Me.lblLookupSeparatorEditor)
        Me.grpLookupCsv.Controls.Add(Me.txtLookupReturnFieldEditor)
        Me.grpLookupCsv.Controls.Add(Me.lblLookupReturnFieldEditor)
        Me.grpLookupCsv.Controls.Add(Me.txtLookupKeyColumnEditor)
        Me.grpLookupCsv.Controls.Add(Me.lblLookupKeyColumnEditor)
        Me.grpLookupCsv.Controls.Add(Me.txtLookupKeyFieldEditor)
        Me.grpLookupCsv.Controls.Add(Me.lblLookupKeyFieldEditor)
        Me.grpLookupCsv.Controls.Add(Me.btnBrowseLookupFileEditor)
        Me.grpLookupCsv.Controls.Add(Me.txtLookupFilePathEditor)
        Me.grpLookupCsv.Controls.Add(Me.lblLookupFilePathEditor)
        Me.grpLookupCsv.Location = New System.Drawing.Point(3, 237)
        Me.grpLookupCsv.Name = "grpLookupCsv"
        Me.grpLookupCsv.Size = New System.Drawing.Size(463, 170)
        Me.grpLookupCsv.TabIndex = 6
        Me.grpLookupCsv.TabStop = False
        Me.grpLookupCsv.Text = "Lookup CSV"
        '
        'chkLookupHasHeaderEditor
        '
        Me.chkLookupHasHeaderEditor.AutoSize = True
        Me.chkLookupHasHeaderEditor.Location = New System.Drawing.Point(179, 137)
        Me.chkLookupHasHeaderEditor.Name = "chkLookupHasHeaderEditor"
        Me.chkLookupHasHeaderEditor.Size = New System.Drawing.Size(88, 24)
        Me.chkLookupHasHeaderEditor.TabIndex = 11
        Me.chkLookupHasHeaderEditor.Text = "Header"
        Me.chkLookupHasHeaderEditor.UseVisualStyleBackColor = True
        '
        'txtLookupSeparatorEditor
        '
        Me.txtLookupSeparatorEditor.Location = New System.Drawing.Point(123, 134)
        Me.txtLookupSeparatorEditor.Name = "txtLookupSeparatorEditor"
        Me.txtLookupSeparatorEditor.Size = New System.Drawing.Size(42, 26)
        Me.txtLookupSeparatorEditor.TabIndex = 10
        Me.txtLookupSeparatorEditor.Text = ","
        '
        'lblLookupSeparatorEditor
        '
        Me.lblLookupSeparatorEditor.AutoSize = True
        Me.lblLookupSeparatorEditor.Location = New System.Drawing.Point(12, 140)
        Me.lblLookupSeparatorEditor.Name = "lblLookupSeparatorEditor"
        Me.lblLookupSeparatorEditor.Size = New System.Drawing.Size(64, 20)
        Me.lblLookupSeparatorEditor.TabIndex = 9
        Me.lblLookupSeparatorEditor.Text = "Trenner"
        '
        'txtLookupReturnFieldEditor
        '
        Me.txtLookupReturnFieldEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLookupReturnFieldEditor.Location = New System.Drawing.Point(123, 106)
        Me.txtLookupReturnFieldEditor.Name = "txtLookupReturnFieldEditor"
        Me.txtLookupReturnFieldEditor.Size = New System.Drawing.Size(325, 26)
        Me.txtLookupReturnFieldEditor.TabIndex = 8
        '
        'lblLookupReturnFieldEditor
        '
        Me.lblLookupReturnFieldEditor.AutoSize = True
        Me.lblLookupReturnFieldEditor.Location = New System.Drawing.Point(12, 109)
        Me.lblLookupReturnFieldEditor.Name = "lblLookupReturnFieldEditor"
        Me.lblLookupReturnFieldEditor.Size = New System.Drawing.Size(82, 20)
        Me.lblLookupReturnFieldEditor.TabIndex = 7
        Me.lblLookupReturnFieldEditor.Text = "Rückgabe"
        '
        'txtLookupKeyColumnEditor
        '
        Me.txtLookupKeyColumnEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLookupKeyColumnEditor.Location = New System.Drawing.Point(123, 77)
        Me.txtLookupKeyColumnEditor.Name = "txtLookupKeyColumnEditor"
        Me.txtLookupKeyColumnEditor.Size = New System.Drawing.Size(325, 26)
        Me.txtLookupKeyColumnEditor.TabIndex = 6
        '
        'lblLookupKeyColumnEditor
        '
        Me.lblLookupKeyColumnEditor.AutoSize = True
        Me.lblLookupKeyColumnEditor.Location = New System.Drawing.Point(12, 80)
        Me.lblLookupKeyColumnEditor.Name = "lblLookupKeyColumnEditor"
        Me.lblLookupKeyColumnEditor.Size = New System.Drawing.Size(73, 20)
        Me.lblLookupKeyColumnEditor.TabIndex = 5
        Me.lblLookupKeyColumnEditor.Text = "CSV-Key"
        '
        'txtLookupKeyFieldEditor
        '
        Me.txtLookupKeyFieldEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLookupKeyFieldEditor.Location = New System.Drawing.Point(123, 48)
        Me.txtLookupKeyFieldEditor.Name = "txtLookupKeyFieldEditor"
        Me.txtLookupKeyFieldEditor.Size = New System.Drawing.Size(325, 26)
        Me.txtLookupKeyFieldEditor.TabIndex = 4
        '
        'lblLookupKeyFieldEditor
        '
        Me.lblLookupKeyFieldEditor.AutoSize = True
        Me.lblLookupKeyFieldEditor.Location = New System.Drawing.Point(12, 51)
        Me.lblLookupKeyFieldEditor.Name = "lblLookupKeyFieldEditor"
        Me.lblLookupKeyFieldEditor.Size = New System.Drawing.Size(103, 20)
        Me.lblLookupKeyFieldEditor.TabIndex = 3
        Me.lblLookupKeyFieldEditor.Text = "Schlüsselfeld"
        '
        'btnBrowseLookupFileEditor
        '
        Me.btnBrowseLookupFileEditor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLookupFileEditor.Location = New System.Drawing.Point(408, 21)
        Me.btnBrowseLookupFileEditor.Name = "btnBrowseLookupFileEditor"
        Me.btnBrowseLookupFileEditor.Size = New System.Drawing.Size(40, 26)
        Me.btnBrowseLookupFileEditor.TabIndex = 2
        Me.btnBrowseLookupFileEditor.Text = "..."
        Me.btnBrowseLookupFileEditor.UseVisualStyleBackColor = True
        '
        'txtLookupFilePathEditor
        '
        Me.txtLookupFilePathEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLookupFilePathEditor.Location = New System.Drawing.Point(123, 21)
        Me.txtLookupFilePathEditor.Name = "txtLookupFilePathEditor"
        Me.txtLookupFilePathEditor.Size = New System.Drawing.Size(279, 26)
        Me.txtLookupFilePathEditor.TabIndex = 1
        '
        'lblLookupFilePathEditor
        '
        Me.lblLookupFilePathEditor.AutoSize = True
        Me.lblLookupFilePathEditor.Location = New System.Drawing.Point(12, 25)
        Me.lblLookupFilePathEditor.Name = "lblLookupFilePathEditor"
        Me.lblLookupFilePathEditor.Size = New System.Drawing.Size(105, 20)
        Me.lblLookupFilePathEditor.TabIndex = 0
        Me.lblLookupFilePathEditor.Text = "Lookup-Datei"
        '
        'grpExport
        '
        Me.grpExport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpExport.Controls.Add(Me.chkExportToTableEditor)
        Me.grpExport.Controls.Add(Me.lblExportColumnNameEditor)
        Me.grpExport.Controls.Add(Me.txtExportColumnNameEditor)
        Me.grpExport.Location = New System.Drawing.Point(3, 413)
        Me.grpExport.Name = "grpExport"
        Me.grpExport.Size = New System.Drawing.Size(463, 74)
        Me.grpExport.TabIndex = 7
        Me.grpExport.TabStop = False
        Me.grpExport.Text = "Export"
        '
        'chkExportToTableEditor
        '
        Me.chkExportToTableEditor.AutoSize = True
        Me.chkExportToTableEditor.Location = New System.Drawing.Point(12, 20)
        Me.chkExportToTableEditor.Name = "chkExportToTableEditor"
        Me.chkExportToTableEditor.Size = New System.Drawing.Size(184, 24)
        Me.chkExportToTableEditor.TabIndex = 0
        Me.chkExportToTableEditor.Text = "In Export aufnehmen"
        Me.chkExportToTableEditor.UseVisualStyleBackColor = True
        '
        'lblExportColumnNameEditor
        '
        Me.lblExportColumnNameEditor.AutoSize = True
        Me.lblExportColumnNameEditor.Location = New System.Drawing.Point(8, 47)
        Me.lblExportColumnNameEditor.Name = "lblExportColumnNameEditor"
        Me.lblExportColumnNameEditor.Size = New System.Drawing.Size(95, 20)
        Me.lblExportColumnNameEditor.TabIndex = 1
        Me.lblExportColumnNameEditor.Text = "Exportname"
        '
        'txtExportColumnNameEditor
        '
        Me.txtExportColumnNameEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExportColumnNameEditor.Location = New System.Drawing.Point(105, 44)
        Me.txtExportColumnNameEditor.Name = "txtExportColumnNameEditor"
        Me.txtExportColumnNameEditor.Size = New System.Drawing.Size(343, 26)
        Me.txtExportColumnNameEditor.TabIndex = 2
        '
        'grpImageSettings
        '
        Me.grpImageSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpImageSettings.Controls.Add(Me.chkSaveCropEditor)
        Me.grpImageSettings.Location = New System.Drawing.Point(3, 493)
        Me.grpImageSettings.Name = "grpImageSettings"
        Me.grpImageSettings.Size = New System.Drawing.Size(463, 45)
        Me.grpImageSettings.TabIndex = 8
        Me.grpImageSettings.TabStop = False
        Me.grpImageSettings.Text = "Bildquelle"
        '
        'chkSaveCropEditor
        '
        Me.chkSaveCropEditor.AutoSize = True
        Me.chkSaveCropEditor.Location = New System.Drawing.Point(12, 17)
        Me.chkSaveCropEditor.Name = "chkSaveCropEditor"
        Me.chkSaveCropEditor.Size = New System.Drawing.Size(183, 24)
        Me.chkSaveCropEditor.TabIndex = 0
        Me.chkSaveCropEditor.Text = "Ausschnitt speichern"
        Me.chkSaveCropEditor.UseVisualStyleBackColor = True
        '
        'grpReference
        '
        Me.grpReference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpReference.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.grpReference.Controls.Add(Me.Label3)
        Me.grpReference.Controls.Add(Me.lblReferenceInfo)
        Me.grpReference.Controls.Add(Me.txtReferenceMarginY)
        Me.grpReference.Controls.Add(Me.txtReferenceMarginX)
        Me.grpReference.Controls.Add(Me.lblReferenceMargin)
        Me.grpReference.Controls.Add(Me.btnClearReferenceAnchor)
        Me.grpReference.Controls.Add(Me.btnUseCurrentFieldAsReference)
        Me.grpReference.Controls.Add(Me.chkReferenceAnchorEnabled)
        Me.grpReference.Location = New System.Drawing.Point(3, 544)
        Me.grpReference.Name = "grpReference"
        Me.grpReference.Size = New System.Drawing.Size(463, 194)
        Me.grpReference.TabIndex = 9
        Me.grpReference.TabStop = False
        Me.grpReference.Text = "Profil / Referenz"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(12, 148)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(445, 43)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Referenz wird einmal für den gesamten Erkennung Vorgang aktiviert/deaktiviert."
        '
        'lblReferenceInfo
        '
        Me.lblReferenceInfo.Location = New System.Drawing.Point(12, 116)
        Me.lblReferenceInfo.Name = "lblReferenceInfo"
        Me.lblReferenceInfo.Size = New System.Drawing.Size(244, 24)
        Me.lblReferenceInfo.TabIndex = 6
        Me.lblReferenceInfo.Text = "Keine Referenz definiert"
        '
        'txtReferenceMarginY
        '
        Me.txtReferenceMarginY.Location = New System.Drawing.Point(196, 80)
        Me.txtReferenceMarginY.Name = "txtReferenceMarginY"
        Me.txtReferenceMarginY.Size = New System.Drawing.Size(50, 26)
        Me.txtReferenceMarginY.TabIndex = 5
        Me.txtReferenceMarginY.Text = "80"
        '
        'txtReferenceMarginX
        '
        Me.txtReferenceMarginX.Location = New System.Drawing.Point(140, 80)
        Me.txtReferenceMarginX.Name = "txtReferenceMarginX"
        Me.txtReferenceMarginX.Size = New System.Drawing.Size(50, 26)
        Me.txtReferenceMarginX.TabIndex = 4
        Me.txtReferenceMarginX.Text = "80"
        '
        'lblReferenceMargin
        '
        Me.lblReferenceMargin.AutoSize = True
        Me.lblReferenceMargin.Location = New System.Drawing.Point(12, 83)
        Me.lblReferenceMargin.Name = "lblReferenceMargin"
        Me.lblReferenceMargin.Size = New System.Drawing.Size(116, 20)
        Me.lblReferenceMargin.TabIndex = 3
        Me.lblReferenceMargin.Text = "Suchrand X / Y"
        '
        'btnClearReferenceAnchor
        '
        Me.btnClearReferenceAnchor.Location = New System.Drawing.Point(177, 48)
        Me.btnClearReferenceAnchor.Name = "btnClearReferenceAnchor"
        Me.btnClearReferenceAnchor.Size = New System.Drawing.Size(114, 30)
        Me.btnClearReferenceAnchor.TabIndex = 2
        Me.btnClearReferenceAnchor.Text = "Löschen"
        Me.btnClearReferenceAnchor.UseVisualStyleBackColor = True
        '
        'btnUseCurrentFieldAsReference
        '
        Me.btnUseCurrentFieldAsReference.Location = New System.Drawing.Point(12, 48)
        Me.btnUseCurrentFieldAsReference.Name = "btnUseCurrentFieldAsReference"
        Me.btnUseCurrentFieldAsReference.Size = New System.Drawing.Size(159, 30)
        Me.btnUseCurrentFieldAsReference.TabIndex = 1
        Me.btnUseCurrentFieldAsReference.Text = "Akt. Feld setzen"
        Me.btnUseCurrentFieldAsReference.UseVisualStyleBackColor = True
        '
        'chkReferenceAnchorEnabled
        '
        Me.chkReferenceAnchorEnabled.AutoSize = True
        Me.chkReferenceAnchorEnabled.Location = New System.Drawing.Point(12, 25)
        Me.chkReferenceAnchorEnabled.Name = "chkReferenceAnchorEnabled"
        Me.chkReferenceAnchorEnabled.Size = New System.Drawing.Size(198, 24)
        Me.chkReferenceAnchorEnabled.TabIndex = 0
        Me.chkReferenceAnchorEnabled.Text = "Positionskorrektur aktiv"
        Me.chkReferenceAnchorEnabled.UseVisualStyleBackColor = True
        '
        'btnApplyRect
        '
        Me.btnApplyRect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplyRect.BackColor = System.Drawing.Color.Teal
        Me.btnApplyRect.FlatAppearance.BorderSize = 0
        Me.btnApplyRect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApplyRect.ForeColor = System.Drawing.Color.White
        Me.btnApplyRect.Location = New System.Drawing.Point(3, 744)
        Me.btnApplyRect.Name = "btnApplyRect"
        Me.btnApplyRect.Size = New System.Drawing.Size(249, 36)
        Me.btnApplyRect.TabIndex = 6
        Me.btnApplyRect.Text = "&Änderungen übernehmen"
        Me.btnApplyRect.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnOK.FlatAppearance.BorderSize = 0
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(1130, 903)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(138, 36)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&Speichern"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(1274, 903)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(150, 36)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(250, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.picPagePreview)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1182, 882)
        Me.SplitContainer1.SplitterDistance = 687
        Me.SplitContainer1.TabIndex = 10
        '
        'picPagePreview
        '
        Me.picPagePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPagePreview.EnableBuiltInPan = False
        Me.picPagePreview.Location = New System.Drawing.Point(0, 0)
        Me.picPagePreview.Name = "picPagePreview"
        Me.picPagePreview.PanOffset = New System.Drawing.Point(0, 0)
        Me.picPagePreview.PreviewBitmap = Nothing
        Me.picPagePreview.Size = New System.Drawing.Size(687, 843)
        Me.picPagePreview.TabIndex = 3
        Me.picPagePreview.TabStop = False
        Me.picPagePreview.ZoomFactor = 1.0R
        '
        'btn_show_format_settings_dialog
        '
        Me.btn_show_format_settings_dialog.Image = CType(resources.GetObject("btn_show_format_settings_dialog.Image"), System.Drawing.Image)
        Me.btn_show_format_settings_dialog.Location = New System.Drawing.Point(417, 15)
        Me.btn_show_format_settings_dialog.Name = "btn_show_format_settings_dialog"
        Me.btn_show_format_settings_dialog.Size = New System.Drawing.Size(31, 29)
        Me.btn_show_format_settings_dialog.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.btn_show_format_settings_dialog, "Einstellungen öffnen, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "um einzelne Format Filter anzupassen...")
        Me.btn_show_format_settings_dialog.UseVisualStyleBackColor = True
        '
        'frmRectEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1436, 970)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.btnDrawRect)
        Me.Controls.Add(Me.btnMoveUp)
        Me.Controls.Add(Me.lstFields1)
        Me.Controls.Add(Me.btnDeleteField)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnAddField)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1100, 960)
        Me.Name = "frmRectEditor"
        Me.Text = "Felder definieren"
        Me.ContextMenuStrip_lstFields1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.grpSourceGeneral.ResumeLayout(False)
        Me.grpSourceGeneral.PerformLayout()
        Me.grpMetadataSelection.ResumeLayout(False)
        Me.grpSourceParameter.ResumeLayout(False)
        Me.grpSourceParameter.PerformLayout()
        Me.grpLookupCsv.ResumeLayout(False)
        Me.grpLookupCsv.PerformLayout()
        Me.grpExport.ResumeLayout(False)
        Me.grpExport.PerformLayout()
        Me.grpImageSettings.ResumeLayout(False)
        Me.grpImageSettings.PerformLayout()
        Me.grpReference.ResumeLayout(False)
        Me.grpReference.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.picPagePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label2 As Label
    Friend WithEvents lstFields1 As ListBox
    Friend WithEvents btnDrawRect As Button
    Friend WithEvents picPagePreview As ZoomPanImageBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents txtX As TextBox
    Friend WithEvents txtY As TextBox
    Friend WithEvents txtW As TextBox
    Friend WithEvents txtH As TextBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnApplyRect As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnAddField As Button
    Friend WithEvents btnDeleteField As Button
    Friend WithEvents btnMoveUp As Button
    Friend WithEvents btnMoveDown As Button
    Friend WithEvents grpSourceGeneral As GroupBox
    Friend WithEvents txtFieldNameEditor As TextBox
    Friend WithEvents lblFieldNameEditor As Label
    Friend WithEvents cmbSourceTypeEditor As ComboBox
    Friend WithEvents lblSourceTypeEditor As Label
    Friend WithEvents cmbFormatNameEditor As ComboBox
    Friend WithEvents lblFormatNameEditor As Label
    Friend WithEvents cmbFieldRoleEditor As ComboBox
    Friend WithEvents lblFieldRoleEditor As Label
    Friend WithEvents chkEnabledEditor As CheckBox
    Friend WithEvents grpSourceParameter As GroupBox
    Friend WithEvents txtSourceParameterEditor As TextBox
    Friend WithEvents lblSourceParameterEditor As Label
    Friend WithEvents grpLookupCsv As GroupBox
    Friend WithEvents lblLookupFilePathEditor As Label
    Friend WithEvents txtLookupFilePathEditor As TextBox
    Friend WithEvents btnBrowseLookupFileEditor As Button
    Friend WithEvents txtLookupKeyFieldEditor As TextBox
    Friend WithEvents lblLookupKeyFieldEditor As Label
    Friend WithEvents txtLookupKeyColumnEditor As TextBox
    Friend WithEvents lblLookupKeyColumnEditor As Label
    Friend WithEvents txtLookupReturnFieldEditor As TextBox
    Friend WithEvents lblLookupReturnFieldEditor As Label
    Friend WithEvents txtLookupSeparatorEditor As TextBox
    Friend WithEvents lblLookupSeparatorEditor As Label
    Friend WithEvents chkLookupHasHeaderEditor As CheckBox
    Friend WithEvents grpExport As GroupBox
    Friend WithEvents chkExportToTableEditor As CheckBox
    Friend WithEvents txtExportColumnNameEditor As TextBox
    Friend WithEvents lblExportColumnNameEditor As Label
    Friend WithEvents grpImageSettings As GroupBox
    Friend WithEvents chkSaveCropEditor As CheckBox
    Friend WithEvents grpReference As GroupBox
    Friend WithEvents chkReferenceAnchorEnabled As CheckBox
    Friend WithEvents btnUseCurrentFieldAsReference As Button
    Friend WithEvents btnClearReferenceAnchor As Button
    Friend WithEvents lblReferenceMargin As Label
    Friend WithEvents txtReferenceMarginX As TextBox
    Friend WithEvents txtReferenceMarginY As TextBox
    Friend WithEvents lblReferenceInfo As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Label3 As Label
    Friend WithEvents grpMetadataSelection As GroupBox
    Friend WithEvents cmbMetadataKeyEditor As ComboBox
    Friend WithEvents ContextMenuStrip_lstFields1 As ContextMenuStrip
    Friend WithEvents NachObenVerschiebenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NachUntenVerschiebenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FeldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NeuHinzufügenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FeldLöschenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents btn_show_format_settings_dialog As Button
End Class
