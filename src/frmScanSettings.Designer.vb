<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScanSettings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanSettings))
        Me.cmbScanner = New System.Windows.Forms.ComboBox()
        Me.chkUseAdf = New System.Windows.Forms.CheckBox()
        Me.chkDuplex = New System.Windows.Forms.CheckBox()
        Me.cmbDpi = New System.Windows.Forms.ComboBox()
        Me.cmbColorMode = New System.Windows.Forms.ComboBox()
        Me.txtScanOutputFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseScanFolder = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.nudMaxPages = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.nudMaxPages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbScanner
        '
        Me.cmbScanner.FormattingEnabled = True
        Me.cmbScanner.Location = New System.Drawing.Point(43, 47)
        Me.cmbScanner.Name = "cmbScanner"
        Me.cmbScanner.Size = New System.Drawing.Size(521, 28)
        Me.cmbScanner.TabIndex = 0
        '
        'chkUseAdf
        '
        Me.chkUseAdf.AutoSize = True
        Me.chkUseAdf.Location = New System.Drawing.Point(42, 91)
        Me.chkUseAdf.Name = "chkUseAdf"
        Me.chkUseAdf.Size = New System.Drawing.Size(284, 24)
        Me.chkUseAdf.TabIndex = 1
        Me.chkUseAdf.Text = "Einzelblatt Einzug ADF  verwenden"
        Me.chkUseAdf.UseVisualStyleBackColor = True
        '
        'chkDuplex
        '
        Me.chkDuplex.AutoSize = True
        Me.chkDuplex.Location = New System.Drawing.Point(42, 121)
        Me.chkDuplex.Name = "chkDuplex"
        Me.chkDuplex.Size = New System.Drawing.Size(100, 24)
        Me.chkDuplex.TabIndex = 2
        Me.chkDuplex.Text = "DUPLEX"
        Me.chkDuplex.UseVisualStyleBackColor = True
        '
        'cmbDpi
        '
        Me.cmbDpi.FormattingEnabled = True
        Me.cmbDpi.Location = New System.Drawing.Point(443, 85)
        Me.cmbDpi.Name = "cmbDpi"
        Me.cmbDpi.Size = New System.Drawing.Size(121, 28)
        Me.cmbDpi.TabIndex = 3
        '
        'cmbColorMode
        '
        Me.cmbColorMode.FormattingEnabled = True
        Me.cmbColorMode.Location = New System.Drawing.Point(443, 119)
        Me.cmbColorMode.Name = "cmbColorMode"
        Me.cmbColorMode.Size = New System.Drawing.Size(121, 28)
        Me.cmbColorMode.TabIndex = 4
        '
        'txtScanOutputFolder
        '
        Me.txtScanOutputFolder.Location = New System.Drawing.Point(42, 234)
        Me.txtScanOutputFolder.Name = "txtScanOutputFolder"
        Me.txtScanOutputFolder.Size = New System.Drawing.Size(475, 26)
        Me.txtScanOutputFolder.TabIndex = 5
        '
        'btnBrowseScanFolder
        '
        Me.btnBrowseScanFolder.BackColor = System.Drawing.Color.Teal
        Me.btnBrowseScanFolder.FlatAppearance.BorderSize = 0
        Me.btnBrowseScanFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseScanFolder.ForeColor = System.Drawing.Color.White
        Me.btnBrowseScanFolder.Location = New System.Drawing.Point(523, 228)
        Me.btnBrowseScanFolder.Name = "btnBrowseScanFolder"
        Me.btnBrowseScanFolder.Size = New System.Drawing.Size(53, 37)
        Me.btnBrowseScanFolder.TabIndex = 6
        Me.btnBrowseScanFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseScanFolder, "temporäres Verzeichnis zur Zwischenspeicherung gescannter Dokumente ändern...")
        Me.btnBrowseScanFolder.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnOK.FlatAppearance.BorderSize = 0
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(261, 367)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(149, 58)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(416, 367)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(148, 58)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'nudMaxPages
        '
        Me.nudMaxPages.Location = New System.Drawing.Point(443, 153)
        Me.nudMaxPages.Name = "nudMaxPages"
        Me.nudMaxPages.Size = New System.Drawing.Size(66, 26)
        Me.nudMaxPages.TabIndex = 9
        Me.nudMaxPages.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(44, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(282, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "maximale Anzahl zu scannende Seiten"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 207)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(425, 20)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "temporäres Ausgabeverzeichnis für gescannte Dokumente"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 20)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Scanner auswählen"
        '
        'frmScanSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(604, 453)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nudMaxPages)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBrowseScanFolder)
        Me.Controls.Add(Me.txtScanOutputFolder)
        Me.Controls.Add(Me.cmbColorMode)
        Me.Controls.Add(Me.cmbDpi)
        Me.Controls.Add(Me.chkDuplex)
        Me.Controls.Add(Me.chkUseAdf)
        Me.Controls.Add(Me.cmbScanner)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScanSettings"
        Me.Text = "Scanner"
        CType(Me.nudMaxPages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmbScanner As ComboBox
    Friend WithEvents chkUseAdf As CheckBox
    Friend WithEvents chkDuplex As CheckBox
    Friend WithEvents cmbDpi As ComboBox
    Friend WithEvents cmbColorMode As ComboBox
    Friend WithEvents txtScanOutputFolder As TextBox
    Friend WithEvents btnBrowseScanFolder As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents nudMaxPages As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
End Class
