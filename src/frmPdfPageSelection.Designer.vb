<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPdfPageSelection
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.PanelTop = New System.Windows.Forms.Panel()
        Me.GroupBoxSelection = New System.Windows.Forms.GroupBox()
        Me.btnApplyToAll = New System.Windows.Forms.Button()
        Me.nudPageNumber = New System.Windows.Forms.NumericUpDown()
        Me.rbAllPages = New System.Windows.Forms.RadioButton()
        Me.rbSpecificPage = New System.Windows.Forms.RadioButton()
        Me.rbFirstPage = New System.Windows.Forms.RadioButton()
        Me.dgvPdfItems = New System.Windows.Forms.DataGridView()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.PanelTop.SuspendLayout()
        Me.GroupBoxSelection.SuspendLayout()
        CType(Me.nudPageNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPdfItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(934, 54)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Mehrseitige PDF-Dateien wurden erkannt. Wählen Sie eine Standardverarbeitung aus " &
    "und passen Sie bei Bedarf die Spalte 'Verarbeitung' in der Tabelle an."
        '
        'PanelTop
        '
        Me.PanelTop.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PanelTop.Controls.Add(Me.lblInfo)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Padding = New System.Windows.Forms.Padding(12)
        Me.PanelTop.Size = New System.Drawing.Size(958, 78)
        Me.PanelTop.TabIndex = 0
        '
        'GroupBoxSelection
        '
        Me.GroupBoxSelection.Controls.Add(Me.btnApplyToAll)
        Me.GroupBoxSelection.Controls.Add(Me.nudPageNumber)
        Me.GroupBoxSelection.Controls.Add(Me.rbAllPages)
        Me.GroupBoxSelection.Controls.Add(Me.rbSpecificPage)
        Me.GroupBoxSelection.Controls.Add(Me.rbFirstPage)
        Me.GroupBoxSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxSelection.Location = New System.Drawing.Point(0, 78)
        Me.GroupBoxSelection.Name = "GroupBoxSelection"
        Me.GroupBoxSelection.Padding = New System.Windows.Forms.Padding(12, 10, 12, 10)
        Me.GroupBoxSelection.Size = New System.Drawing.Size(958, 86)
        Me.GroupBoxSelection.TabIndex = 1
        Me.GroupBoxSelection.TabStop = False
        Me.GroupBoxSelection.Text = "Standardauswahl für mehrseitige PDFs"
        '
        'btnApplyToAll
        '
        Me.btnApplyToAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplyToAll.BackColor = System.Drawing.Color.Teal
        Me.btnApplyToAll.FlatAppearance.BorderSize = 0
        Me.btnApplyToAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApplyToAll.ForeColor = System.Drawing.Color.White
        Me.btnApplyToAll.Location = New System.Drawing.Point(715, 25)
        Me.btnApplyToAll.Name = "btnApplyToAll"
        Me.btnApplyToAll.Size = New System.Drawing.Size(220, 36)
        Me.btnApplyToAll.TabIndex = 4
        Me.btnApplyToAll.Text = "Auf alle PDFs anwenden"
        Me.btnApplyToAll.UseVisualStyleBackColor = False
        '
        'nudPageNumber
        '
        Me.nudPageNumber.Location = New System.Drawing.Point(375, 31)
        Me.nudPageNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPageNumber.Name = "nudPageNumber"
        Me.nudPageNumber.Size = New System.Drawing.Size(70, 26)
        Me.nudPageNumber.TabIndex = 2
        Me.nudPageNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbAllPages
        '
        Me.rbAllPages.AutoSize = True
        Me.rbAllPages.Location = New System.Drawing.Point(487, 31)
        Me.rbAllPages.Name = "rbAllPages"
        Me.rbAllPages.Size = New System.Drawing.Size(110, 24)
        Me.rbAllPages.TabIndex = 3
        Me.rbAllPages.TabStop = True
        Me.rbAllPages.Text = "Alle Seiten"
        Me.rbAllPages.UseVisualStyleBackColor = True
        '
        'rbSpecificPage
        '
        Me.rbSpecificPage.AutoSize = True
        Me.rbSpecificPage.Location = New System.Drawing.Point(215, 31)
        Me.rbSpecificPage.Name = "rbSpecificPage"
        Me.rbSpecificPage.Size = New System.Drawing.Size(124, 24)
        Me.rbSpecificPage.TabIndex = 1
        Me.rbSpecificPage.TabStop = True
        Me.rbSpecificPage.Text = "Immer Seite:"
        Me.rbSpecificPage.UseVisualStyleBackColor = True
        '
        'rbFirstPage
        '
        Me.rbFirstPage.AutoSize = True
        Me.rbFirstPage.Location = New System.Drawing.Point(20, 31)
        Me.rbFirstPage.Name = "rbFirstPage"
        Me.rbFirstPage.Size = New System.Drawing.Size(160, 24)
        Me.rbFirstPage.TabIndex = 0
        Me.rbFirstPage.TabStop = True
        Me.rbFirstPage.Text = "Immer erste Seite"
        Me.rbFirstPage.UseVisualStyleBackColor = True
        '
        'dgvPdfItems
        '
        Me.dgvPdfItems.AllowUserToAddRows = False
        Me.dgvPdfItems.AllowUserToDeleteRows = False
        Me.dgvPdfItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPdfItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPdfItems.Location = New System.Drawing.Point(0, 164)
        Me.dgvPdfItems.Name = "dgvPdfItems"
        Me.dgvPdfItems.RowHeadersWidth = 62
        Me.dgvPdfItems.RowTemplate.Height = 28
        Me.dgvPdfItems.Size = New System.Drawing.Size(958, 270)
        Me.dgvPdfItems.TabIndex = 2
        '
        'PanelBottom
        '
        Me.PanelBottom.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PanelBottom.Controls.Add(Me.lblHint)
        Me.PanelBottom.Controls.Add(Me.btnCancel)
        Me.PanelBottom.Controls.Add(Me.btnOk)
        Me.PanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottom.Location = New System.Drawing.Point(0, 434)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Padding = New System.Windows.Forms.Padding(12)
        Me.PanelBottom.Size = New System.Drawing.Size(958, 70)
        Me.PanelBottom.TabIndex = 3
        '
        'lblHint
        '
        Me.lblHint.AutoSize = True
        Me.lblHint.Location = New System.Drawing.Point(16, 25)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(222, 20)
        Me.lblHint.TabIndex = 0
        Me.lblHint.Text = "Erlaubte Eingaben: 1 oder alle"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(687, 16)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 38)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(815, 16)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(120, 38)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'frmPdfPageSelection
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(958, 504)
        Me.Controls.Add(Me.dgvPdfItems)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.GroupBoxSelection)
        Me.Controls.Add(Me.PanelTop)
        Me.MinimumSize = New System.Drawing.Size(980, 560)
        Me.Name = "frmPdfPageSelection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PDF-Seitenauswahl vor der Verarbeitung"
        Me.PanelTop.ResumeLayout(False)
        Me.GroupBoxSelection.ResumeLayout(False)
        Me.GroupBoxSelection.PerformLayout()
        CType(Me.nudPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPdfItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBottom.ResumeLayout(False)
        Me.PanelBottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblInfo As Label
    Friend WithEvents PanelTop As Panel
    Friend WithEvents GroupBoxSelection As GroupBox
    Friend WithEvents btnApplyToAll As Button
    Friend WithEvents nudPageNumber As NumericUpDown
    Friend WithEvents rbAllPages As RadioButton
    Friend WithEvents rbSpecificPage As RadioButton
    Friend WithEvents rbFirstPage As RadioButton
    Friend WithEvents dgvPdfItems As DataGridView
    Friend WithEvents PanelBottom As Panel
    Friend WithEvents lblHint As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
End Class
