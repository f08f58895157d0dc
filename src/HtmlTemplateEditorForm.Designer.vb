<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HtmlTemplateEditorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.txtTemplatePath = New System.Windows.Forms.TextBox()
        Me.btnChooseTemplate = New System.Windows.Forms.Button()
        Me.btnSaveTemplate = New System.Windows.Forms.Button()
        Me.btnSaveTemplateAs = New System.Windows.Forms.Button()
        Me.lblTemplateStatus = New System.Windows.Forms.Label()
        Me.grpFileName = New System.Windows.Forms.GroupBox()
        Me.lblFileNamePreview = New System.Windows.Forms.Label()
        Me.lblFileNameHelp = New System.Windows.Forms.Label()
        Me.txtFileNamePattern = New System.Windows.Forms.TextBox()
        Me.lblFileNamePattern = New System.Windows.Forms.Label()
        Me.btnOrderTemplate = New System.Windows.Forms.Button()
        Me.btnInvoiceTemplate = New System.Windows.Forms.Button()
        Me.txtEditor = New System.Windows.Forms.TextBox()
        Me.grpPlaceholders = New System.Windows.Forms.GroupBox()
        Me.lblPlaceholderHelp = New System.Windows.Forms.Label()
        Me.btnInsertPlaceholder = New System.Windows.Forms.Button()
        Me.lstPlaceholders = New System.Windows.Forms.ListBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnPreviewHtml = New System.Windows.Forms.Button()
        Me.btnAddressTemplate = New System.Windows.Forms.Button()
        Me.btnServiceTemplate = New System.Windows.Forms.Button()
        Me.btnLetterTemplate = New System.Windows.Forms.Button()
        Me.btnSimpleTemplate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.WebViewPreview = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grpFileName.SuspendLayout()
        Me.grpPlaceholders.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.WebViewPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(15, 22)
        Me.lblTemplate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(112, 20)
        Me.lblTemplate.TabIndex = 0
        Me.lblTemplate.Text = "HTML-Vorlage"
        '
        'txtTemplatePath
        '
        Me.txtTemplatePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTemplatePath.Location = New System.Drawing.Point(165, 18)
        Me.txtTemplatePath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTemplatePath.Name = "txtTemplatePath"
        Me.txtTemplatePath.ReadOnly = True
        Me.txtTemplatePath.Size = New System.Drawing.Size(1026, 26)
        Me.txtTemplatePath.TabIndex = 1
        '
        'btnChooseTemplate
        '
        Me.btnChooseTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChooseTemplate.Location = New System.Drawing.Point(1204, 16)
        Me.btnChooseTemplate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnChooseTemplate.Name = "btnChooseTemplate"
        Me.btnChooseTemplate.Size = New System.Drawing.Size(123, 36)
        Me.btnChooseTemplate.TabIndex = 2
        Me.btnChooseTemplate.Text = "Auswählen..."
        Me.btnChooseTemplate.UseVisualStyleBackColor = True
        '
        'btnSaveTemplate
        '
        Me.btnSaveTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveTemplate.Location = New System.Drawing.Point(1335, 16)
        Me.btnSaveTemplate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveTemplate.Name = "btnSaveTemplate"
        Me.btnSaveTemplate.Size = New System.Drawing.Size(111, 36)
        Me.btnSaveTemplate.TabIndex = 3
        Me.btnSaveTemplate.Text = "Speichern"
        Me.btnSaveTemplate.UseVisualStyleBackColor = True
        '
        'btnSaveTemplateAs
        '
        Me.btnSaveTemplateAs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveTemplateAs.Location = New System.Drawing.Point(1453, 16)
        Me.btnSaveTemplateAs.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveTemplateAs.Name = "btnSaveTemplateAs"
        Me.btnSaveTemplateAs.Size = New System.Drawing.Size(153, 36)
        Me.btnSaveTemplateAs.TabIndex = 4
        Me.btnSaveTemplateAs.Text = "Speichern unter..."
        Me.btnSaveTemplateAs.UseVisualStyleBackColor = True
        '
        'lblTemplateStatus
        '
        Me.lblTemplateStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTemplateStatus.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTemplateStatus.Location = New System.Drawing.Point(165, 56)
        Me.lblTemplateStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTemplateStatus.Name = "lblTemplateStatus"
        Me.lblTemplateStatus.Size = New System.Drawing.Size(1442, 26)
        Me.lblTemplateStatus.TabIndex = 5
        Me.lblTemplateStatus.Text = "Keine Vorlage ausgewählt."
        '
        'grpFileName
        '
        Me.grpFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFileName.Controls.Add(Me.lblFileNamePreview)
        Me.grpFileName.Controls.Add(Me.lblFileNameHelp)
        Me.grpFileName.Controls.Add(Me.txtFileNamePattern)
        Me.grpFileName.Controls.Add(Me.lblFileNamePattern)
        Me.grpFileName.Location = New System.Drawing.Point(15, 90)
        Me.grpFileName.Margin = New System.Windows.Forms.Padding(4)
        Me.grpFileName.Name = "grpFileName"
        Me.grpFileName.Padding = New System.Windows.Forms.Padding(4)
        Me.grpFileName.Size = New System.Drawing.Size(1591, 138)
        Me.grpFileName.TabIndex = 6
        Me.grpFileName.TabStop = False
        Me.grpFileName.Text = "Dateiname je HTML-Exportdatei"
        '
        'lblFileNamePreview
        '
        Me.lblFileNamePreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileNamePreview.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblFileNamePreview.Location = New System.Drawing.Point(149, 100)
        Me.lblFileNamePreview.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileNamePreview.Name = "lblFileNamePreview"
        Me.lblFileNamePreview.Size = New System.Drawing.Size(771, 26)
        Me.lblFileNamePreview.TabIndex = 4
        Me.lblFileNamePreview.Text = "Beispiel: Dokument_1_scan 18 HE 03-25.pdf.html"
        '
        'lblFileNameHelp
        '
        Me.lblFileNameHelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileNameHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblFileNameHelp.Location = New System.Drawing.Point(149, 64)
        Me.lblFileNameHelp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileNameHelp.Name = "lblFileNameHelp"
        Me.lblFileNameHelp.Size = New System.Drawing.Size(771, 26)
        Me.lblFileNameHelp.TabIndex = 3
        Me.lblFileNameHelp.Text = "Nur Dateiname/Pattern, kein Zielordner. Platzhalter wie {{Index}}, {{Datei}}, {{H" &
    "eute_DE}} sind möglich."
        '
        'txtFileNamePattern
        '
        Me.txtFileNamePattern.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileNamePattern.Location = New System.Drawing.Point(149, 30)
        Me.txtFileNamePattern.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFileNamePattern.Name = "txtFileNamePattern"
        Me.txtFileNamePattern.Size = New System.Drawing.Size(770, 26)
        Me.txtFileNamePattern.TabIndex = 1
        Me.txtFileNamePattern.Text = "Dokument_{{Index}}_{{Datei}}.html"
        '
        'lblFileNamePattern
        '
        Me.lblFileNamePattern.AutoSize = True
        Me.lblFileNamePattern.Location = New System.Drawing.Point(14, 34)
        Me.lblFileNamePattern.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileNamePattern.Name = "lblFileNamePattern"
        Me.lblFileNamePattern.Size = New System.Drawing.Size(141, 20)
        Me.lblFileNamePattern.TabIndex = 0
        Me.lblFileNamePattern.Text = "Dateiname-Muster"
        '
        'btnOrderTemplate
        '
        Me.btnOrderTemplate.BackColor = System.Drawing.Color.Teal
        Me.btnOrderTemplate.FlatAppearance.BorderSize = 0
        Me.btnOrderTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOrderTemplate.ForeColor = System.Drawing.Color.White
        Me.btnOrderTemplate.Location = New System.Drawing.Point(171, 25)
        Me.btnOrderTemplate.Name = "btnOrderTemplate"
        Me.btnOrderTemplate.Size = New System.Drawing.Size(155, 44)
        Me.btnOrderTemplate.TabIndex = 11
        Me.btnOrderTemplate.Text = "📋 Auftrag"
        Me.btnOrderTemplate.UseVisualStyleBackColor = False
        '
        'btnInvoiceTemplate
        '
        Me.btnInvoiceTemplate.BackColor = System.Drawing.Color.Teal
        Me.btnInvoiceTemplate.FlatAppearance.BorderSize = 0
        Me.btnInvoiceTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInvoiceTemplate.ForeColor = System.Drawing.Color.White
        Me.btnInvoiceTemplate.Location = New System.Drawing.Point(6, 25)
        Me.btnInvoiceTemplate.Name = "btnInvoiceTemplate"
        Me.btnInvoiceTemplate.Size = New System.Drawing.Size(155, 44)
        Me.btnInvoiceTemplate.TabIndex = 10
        Me.btnInvoiceTemplate.Text = "🧾 Rechnung"
        Me.btnInvoiceTemplate.UseVisualStyleBackColor = False
        '
        'txtEditor
        '
        Me.txtEditor.AcceptsReturn = True
        Me.txtEditor.AcceptsTab = True
        Me.txtEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEditor.Font = New System.Drawing.Font("Consolas", 10.0!)
        Me.txtEditor.Location = New System.Drawing.Point(0, 0)
        Me.txtEditor.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEditor.Multiline = True
        Me.txtEditor.Name = "txtEditor"
        Me.txtEditor.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEditor.Size = New System.Drawing.Size(675, 423)
        Me.txtEditor.TabIndex = 7
        Me.txtEditor.WordWrap = False
        '
        'grpPlaceholders
        '
        Me.grpPlaceholders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPlaceholders.Controls.Add(Me.lblPlaceholderHelp)
        Me.grpPlaceholders.Controls.Add(Me.btnInsertPlaceholder)
        Me.grpPlaceholders.Controls.Add(Me.lstPlaceholders)
        Me.grpPlaceholders.Location = New System.Drawing.Point(1272, 430)
        Me.grpPlaceholders.Margin = New System.Windows.Forms.Padding(4)
        Me.grpPlaceholders.Name = "grpPlaceholders"
        Me.grpPlaceholders.Padding = New System.Windows.Forms.Padding(4)
        Me.grpPlaceholders.Size = New System.Drawing.Size(334, 227)
        Me.grpPlaceholders.TabIndex = 8
        Me.grpPlaceholders.TabStop = False
        Me.grpPlaceholders.Text = "Verfügbare Platzhalter"
        '
        'lblPlaceholderHelp
        '
        Me.lblPlaceholderHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPlaceholderHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblPlaceholderHelp.Location = New System.Drawing.Point(15, 143)
        Me.lblPlaceholderHelp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPlaceholderHelp.Name = "lblPlaceholderHelp"
        Me.lblPlaceholderHelp.Size = New System.Drawing.Size(303, 38)
        Me.lblPlaceholderHelp.TabIndex = 2
        Me.lblPlaceholderHelp.Text = "Doppelklick oder Button fügt den Platzhalter in die Vorlage ein."
        '
        'btnInsertPlaceholder
        '
        Me.btnInsertPlaceholder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInsertPlaceholder.Location = New System.Drawing.Point(15, 185)
        Me.btnInsertPlaceholder.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInsertPlaceholder.Name = "btnInsertPlaceholder"
        Me.btnInsertPlaceholder.Size = New System.Drawing.Size(303, 34)
        Me.btnInsertPlaceholder.TabIndex = 1
        Me.btnInsertPlaceholder.Text = "Platzhalter einfügen"
        Me.btnInsertPlaceholder.UseVisualStyleBackColor = True
        '
        'lstPlaceholders
        '
        Me.lstPlaceholders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstPlaceholders.FormattingEnabled = True
        Me.lstPlaceholders.ItemHeight = 20
        Me.lstPlaceholders.Location = New System.Drawing.Point(15, 32)
        Me.lstPlaceholders.Margin = New System.Windows.Forms.Padding(4)
        Me.lstPlaceholders.Name = "lstPlaceholders"
        Me.lstPlaceholders.Size = New System.Drawing.Size(302, 64)
        Me.lstPlaceholders.TabIndex = 0
        '
        'btnPreviewHtml
        '
        Me.btnPreviewHtml.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreviewHtml.FlatAppearance.BorderSize = 0
        Me.btnPreviewHtml.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreviewHtml.Location = New System.Drawing.Point(1068, 664)
        Me.btnPreviewHtml.Name = "btnPreviewHtml"
        Me.btnPreviewHtml.Size = New System.Drawing.Size(206, 34)
        Me.btnPreviewHtml.TabIndex = 35
        Me.btnPreviewHtml.Text = "👁️ Vorschau aktualisieren"
        Me.ToolTip1.SetToolTip(Me.btnPreviewHtml, "Vorschau der Vorlage")
        Me.btnPreviewHtml.UseVisualStyleBackColor = True
        '
        'btnAddressTemplate
        '
        Me.btnAddressTemplate.BackColor = System.Drawing.Color.Teal
        Me.btnAddressTemplate.FlatAppearance.BorderSize = 0
        Me.btnAddressTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddressTemplate.ForeColor = System.Drawing.Color.White
        Me.btnAddressTemplate.Location = New System.Drawing.Point(6, 79)
        Me.btnAddressTemplate.Name = "btnAddressTemplate"
        Me.btnAddressTemplate.Size = New System.Drawing.Size(155, 44)
        Me.btnAddressTemplate.TabIndex = 12
        Me.btnAddressTemplate.Text = "👤 Adresskarte"
        Me.btnAddressTemplate.UseVisualStyleBackColor = False
        '
        'btnServiceTemplate
        '
        Me.btnServiceTemplate.BackColor = System.Drawing.Color.Teal
        Me.btnServiceTemplate.FlatAppearance.BorderSize = 0
        Me.btnServiceTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnServiceTemplate.ForeColor = System.Drawing.Color.White
        Me.btnServiceTemplate.Location = New System.Drawing.Point(171, 79)
        Me.btnServiceTemplate.Name = "btnServiceTemplate"
        Me.btnServiceTemplate.Size = New System.Drawing.Size(155, 44)
        Me.btnServiceTemplate.TabIndex = 13
        Me.btnServiceTemplate.Text = "🔧 Serviceprotokoll"
        Me.btnServiceTemplate.UseVisualStyleBackColor = False
        '
        'btnLetterTemplate
        '
        Me.btnLetterTemplate.BackColor = System.Drawing.Color.Teal
        Me.btnLetterTemplate.FlatAppearance.BorderSize = 0
        Me.btnLetterTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLetterTemplate.ForeColor = System.Drawing.Color.White
        Me.btnLetterTemplate.Location = New System.Drawing.Point(6, 129)
        Me.btnLetterTemplate.Name = "btnLetterTemplate"
        Me.btnLetterTemplate.Size = New System.Drawing.Size(155, 44)
        Me.btnLetterTemplate.TabIndex = 14
        Me.btnLetterTemplate.Text = "✉️ Brief"
        Me.btnLetterTemplate.UseVisualStyleBackColor = False
        '
        'btnSimpleTemplate
        '
        Me.btnSimpleTemplate.BackColor = System.Drawing.Color.Teal
        Me.btnSimpleTemplate.FlatAppearance.BorderSize = 0
        Me.btnSimpleTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSimpleTemplate.ForeColor = System.Drawing.Color.White
        Me.btnSimpleTemplate.Location = New System.Drawing.Point(171, 129)
        Me.btnSimpleTemplate.Name = "btnSimpleTemplate"
        Me.btnSimpleTemplate.Size = New System.Drawing.Size(155, 44)
        Me.btnSimpleTemplate.TabIndex = 15
        Me.btnSimpleTemplate.Text = "📊 Einfache Tabelle"
        Me.btnSimpleTemplate.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnOrderTemplate)
        Me.GroupBox1.Controls.Add(Me.btnInvoiceTemplate)
        Me.GroupBox1.Controls.Add(Me.btnSimpleTemplate)
        Me.GroupBox1.Controls.Add(Me.btnAddressTemplate)
        Me.GroupBox1.Controls.Add(Me.btnLetterTemplate)
        Me.GroupBox1.Controls.Add(Me.btnServiceTemplate)
        Me.GroupBox1.Location = New System.Drawing.Point(1272, 242)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(334, 181)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mustervorlagen"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(1451, 680)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(155, 39)
        Me.btnClose.TabIndex = 34
        Me.btnClose.Text = "&Schließen"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'WebViewPreview
        '
        Me.WebViewPreview.AllowExternalDrop = True
        Me.WebViewPreview.CreationProperties = Nothing
        Me.WebViewPreview.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebViewPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebViewPreview.Location = New System.Drawing.Point(0, 0)
        Me.WebViewPreview.Name = "WebViewPreview"
        Me.WebViewPreview.Size = New System.Drawing.Size(567, 423)
        Me.WebViewPreview.TabIndex = 36
        Me.WebViewPreview.ZoomFactor = 1.0R
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(19, 235)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtEditor)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.WebViewPreview)
        Me.SplitContainer1.Size = New System.Drawing.Size(1246, 423)
        Me.SplitContainer1.SplitterDistance = 675
        Me.SplitContainer1.TabIndex = 37
        '
        'HtmlTemplateEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1622, 731)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnPreviewHtml)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpPlaceholders)
        Me.Controls.Add(Me.grpFileName)
        Me.Controls.Add(Me.lblTemplateStatus)
        Me.Controls.Add(Me.btnSaveTemplateAs)
        Me.Controls.Add(Me.btnSaveTemplate)
        Me.Controls.Add(Me.btnChooseTemplate)
        Me.Controls.Add(Me.txtTemplatePath)
        Me.Controls.Add(Me.lblTemplate)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1151, 782)
        Me.Name = "HtmlTemplateEditorForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HTML-Vorlage bearbeiten"
        Me.grpFileName.ResumeLayout(False)
        Me.grpFileName.PerformLayout()
        Me.grpPlaceholders.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.WebViewPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTemplate As Label
    Friend WithEvents txtTemplatePath As TextBox
    Friend WithEvents btnChooseTemplate As Button
    Friend WithEvents btnSaveTemplate As Button
    Friend WithEvents btnSaveTemplateAs As Button
    Friend WithEvents lblTemplateStatus As Label
    Friend WithEvents grpFileName As GroupBox
    Friend WithEvents lblFileNamePattern As Label
    Friend WithEvents txtFileNamePattern As TextBox
    Friend WithEvents lblFileNameHelp As Label
    Friend WithEvents txtEditor As TextBox
    Friend WithEvents grpPlaceholders As GroupBox
    Friend WithEvents lstPlaceholders As ListBox
    Friend WithEvents btnInsertPlaceholder As Button
    Friend WithEvents lblPlaceholderHelp As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lblFileNamePreview As Label
    Friend WithEvents btnOrderTemplate As Button
    Friend WithEvents btnInvoiceTemplate As Button
    Friend WithEvents btnAddressTemplate As Button
    Friend WithEvents btnServiceTemplate As Button
    Friend WithEvents btnLetterTemplate As Button
    Friend WithEvents btnSimpleTemplate As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnClose As Button
    Friend WithEvents btnPreviewHtml As Button
    Friend WithEvents WebViewPreview As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents SplitContainer1 As SplitContainer
End Class
