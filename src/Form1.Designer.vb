Partial Class Form1
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCSV_export_Folder = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnRectEditor = New System.Windows.Forms.Button()
        Me.cmbProfiles = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbCsvSeparator = New System.Windows.Forms.ComboBox()
        Me.chkCsvQuotes = New System.Windows.Forms.CheckBox()
        Me.cmbExportFormat = New System.Windows.Forms.ComboBox()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.chkExportSysColumn = New System.Windows.Forms.ComboBox()
        Me.chkSaveFieldImages = New System.Windows.Forms.CheckBox()
        Me.btnProfileManager = New System.Windows.Forms.Button()
        Me.chkIncludeSubfolders = New System.Windows.Forms.CheckBox()
        Me.chkSmartOcrRetry = New System.Windows.Forms.CheckBox()
        Me.btnEditHtmlTemplate = New System.Windows.Forms.Button()
        Me.btnChooseHtmlTemplate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnE_chooseDirectory_andExport = New System.Windows.Forms.Button()
        Me.Panel_export = New System.Windows.Forms.Panel()
        Me.Panel_export_html_options = New System.Windows.Forms.Panel()
        Me.lblHtmlTemplatePath = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel_export_csv_options = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblProgressInfo = New System.Windows.Forms.Label()
        Me.btnCancelScan = New System.Windows.Forms.Button()
        Me.Panel_process_info = New System.Windows.Forms.Panel()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.lblLicenseStatus = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.AnsichtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateinameAlsSpalteAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LizenzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LizenzAktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TorroRixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineHilfeErsteSchritteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgrammEinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPreview = New System.Windows.Forms.TabPage()
        Me.tabDocumentPreview = New System.Windows.Forms.TabPage()
        Me.tabLog = New System.Windows.Forms.TabPage()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip_txtLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VollständigeLogDateiInNotepadÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogDateiZurücksetzenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogOrdnerÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblFolderInfo = New System.Windows.Forms.Label()
        Me.btnOpenFolderInExplorer = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SplitContainer1_recognized_items_Preview = New System.Windows.Forms.SplitContainer()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.picDocumentPreview = New MultiFieldOCR2CSV_2026.ZoomPanImageBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_export.SuspendLayout()
        Me.Panel_export_html_options.SuspendLayout()
        Me.Panel_export_csv_options.SuspendLayout()
        Me.Panel_process_info.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabPreview.SuspendLayout()
        Me.tabDocumentPreview.SuspendLayout()
        Me.tabLog.SuspendLayout()
        Me.ContextMenuStrip_txtLog.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SplitContainer1_recognized_items_Preview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1_recognized_items_Preview.Panel1.SuspendLayout()
        Me.SplitContainer1_recognized_items_Preview.Panel2.SuspendLayout()
        Me.SplitContainer1_recognized_items_Preview.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.picDocumentPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnExport.FlatAppearance.BorderSize = 0
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExport.ForeColor = System.Drawing.Color.White
        Me.btnExport.Location = New System.Drawing.Point(1407, 20)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(144, 51)
        Me.btnExport.TabIndex = 0
        Me.btnExport.Text = "💾 Export"
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.Teal
        Me.btnStart.FlatAppearance.BorderSize = 0
        Me.btnStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStart.ForeColor = System.Drawing.Color.White
        Me.btnStart.Location = New System.Drawing.Point(24, 16)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(375, 60)
        Me.btnStart.TabIndex = 1
        Me.btnStart.Text = "▶ Erkennung starten"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(676, 25)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(675, 26)
        Me.txtFolder.TabIndex = 2
        Me.txtFolder.Text = "H:\MultiFieldOCR2CSV-2026\MultiFieldOCR2CSV-2026\pdf_import"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(320, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(337, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "PDF/JPG/PNG Dateien aus Verzeichnis laden:"
        Me.ToolTip1.SetToolTip(Me.Label1, "PDF/JPG/PNG Quellverzeichnis auswählen, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "um alle bereits vorhandene Dokumente in einem V" &
        "erzeichnis zur Erkennung einzulesen")
        '
        'DataGridView1
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(15, 5)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowTemplate.Height = 27
        Me.DataGridView1.Size = New System.Drawing.Size(965, 434)
        Me.DataGridView1.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(12, 851)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Export Einstellungen"
        '
        'txtCSV_export_Folder
        '
        Me.txtCSV_export_Folder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCSV_export_Folder.Location = New System.Drawing.Point(952, 32)
        Me.txtCSV_export_Folder.Name = "txtCSV_export_Folder"
        Me.txtCSV_export_Folder.Size = New System.Drawing.Size(260, 26)
        Me.txtCSV_export_Folder.TabIndex = 8
        Me.txtCSV_export_Folder.Text = "H:\MultiFieldOCR2CSV-2026\MultiFieldOCR2CSV-2026\csv_export"
        Me.txtCSV_export_Folder.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(15)
        Me.Panel1.Size = New System.Drawing.Size(583, 405)
        Me.Panel1.TabIndex = 18
        '
        'btnRectEditor
        '
        Me.btnRectEditor.FlatAppearance.BorderSize = 0
        Me.btnRectEditor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRectEditor.Location = New System.Drawing.Point(676, 7)
        Me.btnRectEditor.Name = "btnRectEditor"
        Me.btnRectEditor.Size = New System.Drawing.Size(206, 34)
        Me.btnRectEditor.TabIndex = 20
        Me.btnRectEditor.Text = "🔧 Felder anpassen..."
        Me.ToolTip1.SetToolTip(Me.btnRectEditor, resources.GetString("btnRectEditor.ToolTip"))
        Me.btnRectEditor.UseVisualStyleBackColor = True
        '
        'cmbProfiles
        '
        Me.cmbProfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProfiles.FormattingEnabled = True
        Me.cmbProfiles.Location = New System.Drawing.Point(12, 7)
        Me.cmbProfiles.Name = "cmbProfiles"
        Me.cmbProfiles.Size = New System.Drawing.Size(658, 28)
        Me.cmbProfiles.TabIndex = 21
        '
        'cmbCsvSeparator
        '
        Me.cmbCsvSeparator.FormattingEnabled = True
        Me.cmbCsvSeparator.Items.AddRange(New Object() {";", ","})
        Me.cmbCsvSeparator.Location = New System.Drawing.Point(155, 35)
        Me.cmbCsvSeparator.Name = "cmbCsvSeparator"
        Me.cmbCsvSeparator.Size = New System.Drawing.Size(60, 28)
        Me.cmbCsvSeparator.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.cmbCsvSeparator, "CSV Exportdaten mit Trennzeichen Komma oder Semikolon" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "z.B. ""Text"",""Text2"",""Text3"" oder" &
        " Text;Text2;Text3")
        '
        'chkCsvQuotes
        '
        Me.chkCsvQuotes.AutoSize = True
        Me.chkCsvQuotes.Location = New System.Drawing.Point(232, 39)
        Me.chkCsvQuotes.Name = "chkCsvQuotes"
        Me.chkCsvQuotes.Size = New System.Drawing.Size(290, 24)
        Me.chkCsvQuotes.TabIndex = 29
        Me.chkCsvQuotes.Text = "Felder in Anführungszeichen setzen"
        Me.ToolTip1.SetToolTip(Me.chkCsvQuotes, "CSV Exportdaten mit Anführungszeichen oder ohne" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "z.B. ""Text"",""Text2"",""Text3"" oder Text,T" &
        "ext2,Text3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.chkCsvQuotes.UseVisualStyleBackColor = True
        '
        'cmbExportFormat
        '
        Me.cmbExportFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbExportFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExportFormat.FormattingEnabled = True
        Me.cmbExportFormat.Location = New System.Drawing.Point(192, 52)
        Me.cmbExportFormat.Name = "cmbExportFormat"
        Me.cmbExportFormat.Size = New System.Drawing.Size(187, 28)
        Me.cmbExportFormat.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.cmbExportFormat, "Export Dateiformat")
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseFolder.BackColor = System.Drawing.Color.Teal
        Me.btnBrowseFolder.FlatAppearance.BorderSize = 0
        Me.btnBrowseFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseFolder.ForeColor = System.Drawing.Color.White
        Me.btnBrowseFolder.Location = New System.Drawing.Point(1169, 64)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(181, 36)
        Me.btnBrowseFolder.TabIndex = 43
        Me.btnBrowseFolder.Text = "Verzeichnis ändern..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseFolder, "Verzeichnis mit Quelldateien auswählen...")
        Me.btnBrowseFolder.UseVisualStyleBackColor = False
        '
        'chkExportSysColumn
        '
        Me.chkExportSysColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkExportSysColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.chkExportSysColumn.FormattingEnabled = True
        Me.chkExportSysColumn.Items.AddRange(New Object() {"deaktiviert", "Zeile Nr.", "Import-Dateiname", "Dateipfad"})
        Me.chkExportSysColumn.Location = New System.Drawing.Point(193, 19)
        Me.chkExportSysColumn.Name = "chkExportSysColumn"
        Me.chkExportSysColumn.Size = New System.Drawing.Size(186, 28)
        Me.chkExportSysColumn.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.chkExportSysColumn, resources.GetString("chkExportSysColumn.ToolTip"))
        '
        'chkSaveFieldImages
        '
        Me.chkSaveFieldImages.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSaveFieldImages.AutoSize = True
        Me.chkSaveFieldImages.Location = New System.Drawing.Point(676, 59)
        Me.chkSaveFieldImages.Name = "chkSaveFieldImages"
        Me.chkSaveFieldImages.Size = New System.Drawing.Size(586, 24)
        Me.chkSaveFieldImages.TabIndex = 26
        Me.chkSaveFieldImages.Text = "Feld-Ausschnittbilder zusätzlich speichern (nur wenn in Felddefinition markiert)"
        Me.ToolTip1.SetToolTip(Me.chkSaveFieldImages, "Wenn aktiviert, werden bei Durchführung der Erkennung automatisch die " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Teilbildauschnitte im Export " &
        "Unterverzeichnis " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[_feldausschnitte] als eigene Bilder abgespeichert.")
        Me.chkSaveFieldImages.UseVisualStyleBackColor = True
        '
        'btnProfileManager
        '
        Me.btnProfileManager.FlatAppearance.BorderSize = 0
        Me.btnProfileManager.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProfileManager.Location = New System.Drawing.Point(905, 8)
        Me.btnProfileManager.Name = "btnProfileManager"
        Me.btnProfileManager.Size = New System.Drawing.Size(210, 33)
        Me.btnProfileManager.TabIndex = 25
        Me.btnProfileManager.Text = "⚙ Profile verwalten..."
        Me.ToolTip1.SetToolTip(Me.btnProfileManager, "Scan Profile hinzufügen,löschen, exportieren und importieren..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.btnProfileManager.UseVisualStyleBackColor = True
        '
        'chkIncludeSubfolders
        '
        Me.chkIncludeSubfolders.AutoSize = True
        Me.chkIncludeSubfolders.Location = New System.Drawing.Point(676, 80)
        Me.chkIncludeSubfolders.Name = "chkIncludeSubfolders"
        Me.chkIncludeSubfolders.Size = New System.Drawing.Size(285, 24)
        Me.chkIncludeSubfolders.TabIndex = 59
        Me.chkIncludeSubfolders.Text = "Unterverzeichnisse mit einbeziehen"
        Me.ToolTip1.SetToolTip(Me.chkIncludeSubfolders, "Dateien auch in Unterverzeichnissen " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "des ausgewählten Pfad mit in " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "die Ver" &
        "arbeitung einbeziehen")
        Me.chkIncludeSubfolders.UseVisualStyleBackColor = True
        '
        'chkSmartOcrRetry
        '
        Me.chkSmartOcrRetry.AutoSize = True
        Me.chkSmartOcrRetry.Location = New System.Drawing.Point(676, 25)
        Me.chkSmartOcrRetry.Name = "chkSmartOcrRetry"
        Me.chkSmartOcrRetry.Size = New System.Drawing.Size(435, 24)
        Me.chkSmartOcrRetry.TabIndex = 42
        Me.chkSmartOcrRetry.Text = "OCR bei unsicherem Ergebnis automatisch nachbessern"
        Me.ToolTip1.SetToolTip(Me.chkSmartOcrRetry, resources.GetString("chkSmartOcrRetry.ToolTip"))
        Me.chkSmartOcrRetry.UseVisualStyleBackColor = True
        '
        'btnEditHtmlTemplate
        '
        Me.btnEditHtmlTemplate.FlatAppearance.BorderSize = 0
        Me.btnEditHtmlTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditHtmlTemplate.Location = New System.Drawing.Point(262, 29)
        Me.btnEditHtmlTemplate.Name = "btnEditHtmlTemplate"
        Me.btnEditHtmlTemplate.Size = New System.Drawing.Size(206, 34)
        Me.btnEditHtmlTemplate.TabIndex = 32
        Me.btnEditHtmlTemplate.Text = "🔧 Vorlage bearbeiten..."
        Me.ToolTip1.SetToolTip(Me.btnEditHtmlTemplate, "HTML Export Vorlage anpassen")
        Me.btnEditHtmlTemplate.UseVisualStyleBackColor = True
        '
        'btnChooseHtmlTemplate
        '
        Me.btnChooseHtmlTemplate.FlatAppearance.BorderSize = 0
        Me.btnChooseHtmlTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChooseHtmlTemplate.Location = New System.Drawing.Point(6, 29)
        Me.btnChooseHtmlTemplate.Name = "btnChooseHtmlTemplate"
        Me.btnChooseHtmlTemplate.Size = New System.Drawing.Size(206, 34)
        Me.btnChooseHtmlTemplate.TabIndex = 33
        Me.btnChooseHtmlTemplate.Text = "Vorlage auswählen..."
        Me.btnChooseHtmlTemplate.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(146, 20)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "CSV Trennzeichen:"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(171, 20)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Metaspalte hinzufügen"
        '
        'btnE_chooseDirectory_andExport
        '
        Me.btnE_chooseDirectory_andExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnE_chooseDirectory_andExport.FlatAppearance.BorderSize = 0
        Me.btnE_chooseDirectory_andExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnE_chooseDirectory_andExport.Location = New System.Drawing.Point(1202, 19)
        Me.btnE_chooseDirectory_andExport.Name = "btnE_chooseDirectory_andExport"
        Me.btnE_chooseDirectory_andExport.Size = New System.Drawing.Size(190, 51)
        Me.btnE_chooseDirectory_andExport.TabIndex = 36
        Me.btnE_chooseDirectory_andExport.Text = "Exportieren nach..."
        Me.btnE_chooseDirectory_andExport.UseVisualStyleBackColor = True
        '
        'Panel_export
        '
        Me.Panel_export.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_export.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel_export.Controls.Add(Me.Panel_export_html_options)
        Me.Panel_export.Controls.Add(Me.Label7)
        Me.Panel_export.Controls.Add(Me.Panel_export_csv_options)
        Me.Panel_export.Controls.Add(Me.txtCSV_export_Folder)
        Me.Panel_export.Controls.Add(Me.cmbExportFormat)
        Me.Panel_export.Controls.Add(Me.btnE_chooseDirectory_andExport)
        Me.Panel_export.Controls.Add(Me.Label6)
        Me.Panel_export.Controls.Add(Me.chkExportSysColumn)
        Me.Panel_export.Controls.Add(Me.btnExport)
        Me.Panel_export.Location = New System.Drawing.Point(12, 871)
        Me.Panel_export.Name = "Panel_export"
        Me.Panel_export.Size = New System.Drawing.Size(1574, 91)
        Me.Panel_export.TabIndex = 38
        '
        'Panel_export_html_options
        '
        Me.Panel_export_html_options.Controls.Add(Me.lblHtmlTemplatePath)
        Me.Panel_export_html_options.Controls.Add(Me.btnChooseHtmlTemplate)
        Me.Panel_export_html_options.Controls.Add(Me.btnEditHtmlTemplate)
        Me.Panel_export_html_options.Controls.Add(Me.Label12)
        Me.Panel_export_html_options.Location = New System.Drawing.Point(409, 3)
        Me.Panel_export_html_options.Name = "Panel_export_html_options"
        Me.Panel_export_html_options.Size = New System.Drawing.Size(525, 67)
        Me.Panel_export_html_options.TabIndex = 40
        Me.Panel_export_html_options.Visible = False
        '
        'lblHtmlTemplatePath
        '
        Me.lblHtmlTemplatePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHtmlTemplatePath.Location = New System.Drawing.Point(274, 6)
        Me.lblHtmlTemplatePath.Name = "lblHtmlTemplatePath"
        Me.lblHtmlTemplatePath.Size = New System.Drawing.Size(241, 20)
        Me.lblHtmlTemplatePath.TabIndex = 34
        Me.lblHtmlTemplatePath.Text = "Label13"
        Me.lblHtmlTemplatePath.Visible = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(3, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(265, 20)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "HTML zusätzliche Einstellungen"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(114, 20)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "Export Format:"
        '
        'Panel_export_csv_options
        '
        Me.Panel_export_csv_options.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel_export_csv_options.Controls.Add(Me.Label4)
        Me.Panel_export_csv_options.Controls.Add(Me.Label5)
        Me.Panel_export_csv_options.Controls.Add(Me.cmbCsvSeparator)
        Me.Panel_export_csv_options.Controls.Add(Me.chkCsvQuotes)
        Me.Panel_export_csv_options.Location = New System.Drawing.Point(402, 17)
        Me.Panel_export_csv_options.Name = "Panel_export_csv_options"
        Me.Panel_export_csv_options.Size = New System.Drawing.Size(528, 67)
        Me.Panel_export_csv_options.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(3, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(233, 20)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "CSV zusätzliche Einstellungen"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(1431, 6)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(129, 19)
        Me.ProgressBar1.TabIndex = 39
        '
        'lblProgressInfo
        '
        Me.lblProgressInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgressInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblProgressInfo.ForeColor = System.Drawing.Color.White
        Me.lblProgressInfo.Location = New System.Drawing.Point(4, 3)
        Me.lblProgressInfo.Name = "lblProgressInfo"
        Me.lblProgressInfo.Size = New System.Drawing.Size(1422, 22)
        Me.lblProgressInfo.TabIndex = 40
        Me.lblProgressInfo.Text = "Verarbeitung Info"
        Me.lblProgressInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCancelScan
        '
        Me.btnCancelScan.BackColor = System.Drawing.Color.Teal
        Me.btnCancelScan.FlatAppearance.BorderSize = 0
        Me.btnCancelScan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelScan.ForeColor = System.Drawing.Color.White
        Me.btnCancelScan.Location = New System.Drawing.Point(405, 16)
        Me.btnCancelScan.Name = "btnCancelScan"
        Me.btnCancelScan.Size = New System.Drawing.Size(203, 60)
        Me.btnCancelScan.TabIndex = 41
        Me.btnCancelScan.Text = "■ Erkennung abbrechen"
        Me.btnCancelScan.UseVisualStyleBackColor = False
        Me.btnCancelScan.Visible = False
        '
        'Panel_process_info
        '
        Me.Panel_process_info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_process_info.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel_process_info.Controls.Add(Me.ProgressBar1)
        Me.Panel_process_info.Controls.Add(Me.lblProgressInfo)
        Me.Panel_process_info.Location = New System.Drawing.Point(12, 815)
        Me.Panel_process_info.Name = "Panel_process_info"
        Me.Panel_process_info.Size = New System.Drawing.Size(1571, 30)
        Me.Panel_process_info.TabIndex = 42
        Me.Panel_process_info.Visible = False
        '
        'btnScan
        '
        Me.btnScan.BackColor = System.Drawing.Color.Teal
        Me.btnScan.FlatAppearance.BorderSize = 0
        Me.btnScan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScan.ForeColor = System.Drawing.Color.White
        Me.btnScan.Location = New System.Drawing.Point(24, 19)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(196, 79)
        Me.btnScan.TabIndex = 45
        Me.btnScan.Text = "📄 Direkt Scannen..."
        Me.btnScan.UseVisualStyleBackColor = False
        '
        'lblLicenseStatus
        '
        Me.lblLicenseStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLicenseStatus.Location = New System.Drawing.Point(1325, 35)
        Me.lblLicenseStatus.Name = "lblLicenseStatus"
        Me.lblLicenseStatus.Size = New System.Drawing.Size(261, 26)
        Me.lblLicenseStatus.TabIndex = 47
        Me.lblLicenseStatus.Text = "Free Version"
        Me.lblLicenseStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnsichtToolStripMenuItem, Me.LizenzToolStripMenuItem, Me.EinstellungenToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1634, 36)
        Me.MenuStrip1.TabIndex = 49
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'AnsichtToolStripMenuItem
        '
        Me.AnsichtToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem, Me.DateinameAlsSpalteAnzeigenToolStripMenuItem})
        Me.AnsichtToolStripMenuItem.Name = "AnsichtToolStripMenuItem"
        Me.AnsichtToolStripMenuItem.Size = New System.Drawing.Size(86, 30)
        Me.AnsichtToolStripMenuItem.Text = "Ansicht"
        '
        'ZeilennummerAlsSpalteAnzeigenToolStripMenuItem
        '
        Me.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.CheckOnClick = True
        Me.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Name = "ZeilennummerAlsSpalteAnzeigenToolStripMenuItem"
        Me.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(382, 34)
        Me.ZeilennummerAlsSpalteAnzeigenToolStripMenuItem.Text = "Zeilennummer als Spalte anzeigen"
        '
        'DateinameAlsSpalteAnzeigenToolStripMenuItem
        '
        Me.DateinameAlsSpalteAnzeigenToolStripMenuItem.CheckOnClick = True
        Me.DateinameAlsSpalteAnzeigenToolStripMenuItem.Name = "DateinameAlsSpalteAnzeigenToolStripMenuItem"
        Me.DateinameAlsSpalteAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(382, 34)
        Me.DateinameAlsSpalteAnzeigenToolStripMenuItem.Text = "Dateiname als Spalte anzeigen"
        '
        'LizenzToolStripMenuItem
        '
        Me.LizenzToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LizenzAktivierenToolStripMenuItem, Me.TorroRixToolStripMenuItem, Me.OnlineHilfeErsteSchritteToolStripMenuItem})
        Me.LizenzToolStripMenuItem.Name = "LizenzToolStripMenuItem"
        Me.LizenzToolStripMenuItem.Size = New System.Drawing.Size(75, 30)
        Me.LizenzToolStripMenuItem.Text = "Lizenz"
        '
        'LizenzAktivierenToolStripMenuItem
        '
        Me.LizenzAktivierenToolStripMenuItem.Name = "LizenzAktivierenToolStripMenuItem"
        Me.LizenzAktivierenToolStripMenuItem.Size = New System.Drawing.Size(241, 34)
        Me.LizenzAktivierenToolStripMenuItem.Text = "Lizenz aktivieren"
        '
        'TorroRixToolStripMenuItem
        '
        Me.TorroRixToolStripMenuItem.Image = My.Resources.Resources.ChatGPT_Image_20__März_2026__21_24_59
        Me.TorroRixToolStripMenuItem.Name = "TorroRixToolStripMenuItem"
        Me.TorroRixToolStripMenuItem.Size = New System.Drawing.Size(241, 34)
        Me.TorroRixToolStripMenuItem.Text = "Über"
        '
        'OnlineHilfeErsteSchritteToolStripMenuItem
        '
        Me.OnlineHilfeErsteSchritteToolStripMenuItem.Image = My.Resources.Resources.faq_question_help_15622_32
        Me.OnlineHilfeErsteSchritteToolStripMenuItem.Name = "OnlineHilfeErsteSchritteToolStripMenuItem"
        Me.OnlineHilfeErsteSchritteToolStripMenuItem.Size = New System.Drawing.Size(241, 34)
        Me.OnlineHilfeErsteSchritteToolStripMenuItem.Text = "Online Hilfe"
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgrammEinstellungenToolStripMenuItem})
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        Me.EinstellungenToolStripMenuItem.Size = New System.Drawing.Size(132, 30)
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        '
        'ProgrammEinstellungenToolStripMenuItem
        '
        Me.ProgrammEinstellungenToolStripMenuItem.Name = "ProgrammEinstellungenToolStripMenuItem"
        Me.ProgrammEinstellungenToolStripMenuItem.Size = New System.Drawing.Size(320, 34)
        Me.ProgrammEinstellungenToolStripMenuItem.Text = "Programm Einstellungen..."
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabPreview)
        Me.TabControl1.Controls.Add(Me.tabDocumentPreview)
        Me.TabControl1.Controls.Add(Me.tabLog)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(597, 444)
        Me.TabControl1.TabIndex = 50
        '
        'tabPreview
        '
        Me.tabPreview.Controls.Add(Me.Panel1)
        Me.tabPreview.Location = New System.Drawing.Point(4, 29)
        Me.tabPreview.Name = "tabPreview"
        Me.tabPreview.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPreview.Size = New System.Drawing.Size(589, 411)
        Me.tabPreview.TabIndex = 0
        Me.tabPreview.Text = "Teilbild-Vorschau"
        Me.tabPreview.UseVisualStyleBackColor = True
        '
        'tabDocumentPreview
        '
        Me.tabDocumentPreview.Controls.Add(Me.picDocumentPreview)
        Me.tabDocumentPreview.Location = New System.Drawing.Point(4, 29)
        Me.tabDocumentPreview.Name = "tabDocumentPreview"
        Me.tabDocumentPreview.Size = New System.Drawing.Size(589, 411)
        Me.tabDocumentPreview.TabIndex = 2
        Me.tabDocumentPreview.Text = "Dokumentvorschau"
        Me.tabDocumentPreview.UseVisualStyleBackColor = True
        '
        'tabLog
        '
        Me.tabLog.Controls.Add(Me.txtLog)
        Me.tabLog.Location = New System.Drawing.Point(4, 29)
        Me.tabLog.Name = "tabLog"
        Me.tabLog.Size = New System.Drawing.Size(589, 411)
        Me.tabLog.TabIndex = 3
        Me.tabLog.Text = "Verarbeitung Log"
        Me.tabLog.UseVisualStyleBackColor = True
        '
        'txtLog
        '
        Me.txtLog.ContextMenuStrip = Me.ContextMenuStrip_txtLog
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLog.Location = New System.Drawing.Point(0, 0)
        Me.txtLog.Margin = New System.Windows.Forms.Padding(6)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(589, 411)
        Me.txtLog.TabIndex = 0
        Me.txtLog.Text = resources.GetString("txtLog.Text")
        '
        'ContextMenuStrip_txtLog
        '
        Me.ContextMenuStrip_txtLog.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip_txtLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VollständigeLogDateiInNotepadÖffnenToolStripMenuItem, Me.LogDateiZurücksetzenToolStripMenuItem, Me.LogOrdnerÖffnenToolStripMenuItem})
        Me.ContextMenuStrip_txtLog.Name = "ContextMenuStrip_txtLog"
        Me.ContextMenuStrip_txtLog.Size = New System.Drawing.Size(544, 100)
        '
        'VollständigeLogDateiInNotepadÖffnenToolStripMenuItem
        '
        Me.VollständigeLogDateiInNotepadÖffnenToolStripMenuItem.Name = "VollständigeLogDateiInNotepadÖffnenToolStripMenuItem"
        Me.VollständigeLogDateiInNotepadÖffnenToolStripMenuItem.Size = New System.Drawing.Size(543, 32)
        Me.VollständigeLogDateiInNotepadÖffnenToolStripMenuItem.Text = "vollständige Log Datei im externen Standard Editor öffnen"
        '
        'LogDateiZurücksetzenToolStripMenuItem
        '
        Me.LogDateiZurücksetzenToolStripMenuItem.Name = "LogDateiZurücksetzenToolStripMenuItem"
        Me.LogDateiZurücksetzenToolStripMenuItem.Size = New System.Drawing.Size(543, 32)
        Me.LogDateiZurücksetzenToolStripMenuItem.Text = "Log Datei zurücksetzen"
        '
        'LogOrdnerÖffnenToolStripMenuItem
        '
        Me.LogOrdnerÖffnenToolStripMenuItem.Name = "LogOrdnerÖffnenToolStripMenuItem"
        Me.LogOrdnerÖffnenToolStripMenuItem.Size = New System.Drawing.Size(543, 32)
        Me.LogOrdnerÖffnenToolStripMenuItem.Text = "📂 Log-Ordner öffnen"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 178)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 20)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "Erkennung Profil"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel2.Controls.Add(Me.btnProfileManager)
        Me.Panel2.Controls.Add(Me.cmbProfiles)
        Me.Panel2.Controls.Add(Me.btnRectEditor)
        Me.Panel2.Location = New System.Drawing.Point(12, 201)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1361, 45)
        Me.Panel2.TabIndex = 52
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.chkIncludeSubfolders)
        Me.GroupBox1.Controls.Add(Me.lblFolderInfo)
        Me.GroupBox1.Controls.Add(Me.btnOpenFolderInExplorer)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.btnScan)
        Me.GroupBox1.Controls.Add(Me.txtFolder)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnBrowseFolder)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1361, 110)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(672, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(174, 20)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "optionale Einstellungen"
        '
        'lblFolderInfo
        '
        Me.lblFolderInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderInfo.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblFolderInfo.Location = New System.Drawing.Point(324, 53)
        Me.lblFolderInfo.Name = "lblFolderInfo"
        Me.lblFolderInfo.Size = New System.Drawing.Size(333, 20)
        Me.lblFolderInfo.TabIndex = 58
        Me.lblFolderInfo.Text = "unterstützte Dateien gefunden"
        Me.lblFolderInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOpenFolderInExplorer
        '
        Me.btnOpenFolderInExplorer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFolderInExplorer.BackColor = System.Drawing.Color.Teal
        Me.btnOpenFolderInExplorer.FlatAppearance.BorderSize = 0
        Me.btnOpenFolderInExplorer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpenFolderInExplorer.ForeColor = System.Drawing.Color.White
        Me.btnOpenFolderInExplorer.Location = New System.Drawing.Point(1018, 64)
        Me.btnOpenFolderInExplorer.Name = "btnOpenFolderInExplorer"
        Me.btnOpenFolderInExplorer.Size = New System.Drawing.Size(140, 36)
        Me.btnOpenFolderInExplorer.TabIndex = 57
        Me.btnOpenFolderInExplorer.Text = "📁 Öffnen"
        Me.btnOpenFolderInExplorer.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel3.Location = New System.Drawing.Point(268, 21)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(9, 72)
        Me.Panel3.TabIndex = 46
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(12, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(155, 20)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "Dokumentauswahl"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(12, 5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(213, 20)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Verarbeitung durchführen"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkSaveFieldImages)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.chkSmartOcrRetry)
        Me.GroupBox2.Controls.Add(Me.btnStart)
        Me.GroupBox2.Controls.Add(Me.btnCancelScan)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1560, 89)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(669, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(174, 20)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "optionale Einstellungen"
        '
        'SplitContainer1_recognized_items_Preview
        '
        Me.SplitContainer1_recognized_items_Preview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1_recognized_items_Preview.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1_recognized_items_Preview.Name = "SplitContainer1_recognized_items_Preview"
        '
        'SplitContainer1_recognized_items_Preview.Panel1
        '
        Me.SplitContainer1_recognized_items_Preview.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1_recognized_items_Preview.Panel1.Padding = New System.Windows.Forms.Padding(15, 5, 5, 5)
        '
        'SplitContainer1_recognized_items_Preview.Panel2
        '
        Me.SplitContainer1_recognized_items_Preview.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1_recognized_items_Preview.Size = New System.Drawing.Size(1586, 444)
        Me.SplitContainer1_recognized_items_Preview.SplitterDistance = 985
        Me.SplitContainer1_recognized_items_Preview.TabIndex = 57
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.ChatGPT_Image_25__März_2026__01_34_05
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(1415, 64)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(171, 146)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 254)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1_recognized_items_Preview)
        Me.SplitContainer2.Size = New System.Drawing.Size(1586, 562)
        Me.SplitContainer2.SplitterDistance = 114
        Me.SplitContainer2.TabIndex = 58
        '
        'picDocumentPreview
        '
        Me.picDocumentPreview.BackColor = System.Drawing.Color.White
        Me.picDocumentPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picDocumentPreview.EnableBuiltInPan = True
        Me.picDocumentPreview.Location = New System.Drawing.Point(0, 0)
        Me.picDocumentPreview.Margin = New System.Windows.Forms.Padding(5)
        Me.picDocumentPreview.Name = "picDocumentPreview"
        Me.picDocumentPreview.Padding = New System.Windows.Forms.Padding(5)
        Me.picDocumentPreview.PanOffset = New System.Drawing.Point(0, 0)
        Me.picDocumentPreview.PreviewBitmap = Nothing
        Me.picDocumentPreview.Size = New System.Drawing.Size(589, 411)
        Me.picDocumentPreview.TabIndex = 0
        Me.picDocumentPreview.TabStop = False
        Me.picDocumentPreview.ZoomFactor = 1.0R
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1634, 1003)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel_process_info)
        Me.Controls.Add(Me.lblLicenseStatus)
        Me.Controls.Add(Me.Panel_export)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1636, 787)
        Me.Name = "Form1"
        Me.Text = "Multi-Field OCR Scanner - BrisaNia"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_export.ResumeLayout(False)
        Me.Panel_export.PerformLayout()
        Me.Panel_export_html_options.ResumeLayout(False)
        Me.Panel_export_csv_options.ResumeLayout(False)
        Me.Panel_export_csv_options.PerformLayout()
        Me.Panel_process_info.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabPreview.ResumeLayout(False)
        Me.tabDocumentPreview.ResumeLayout(False)
        Me.tabLog.ResumeLayout(False)
        Me.tabLog.PerformLayout()
        Me.ContextMenuStrip_txtLog.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.SplitContainer1_recognized_items_Preview.Panel1.ResumeLayout(False)
        Me.SplitContainer1_recognized_items_Preview.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1_recognized_items_Preview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1_recognized_items_Preview.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.picDocumentPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
