<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicense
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicense))
        Me.Lizenzname = New System.Windows.Forms.Label()
        Me.txtLicenseName = New System.Windows.Forms.TextBox()
        Me.Lizenzschlüssel = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.lblLicenseInfo = New System.Windows.Forms.Label()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.btnRemoveLicense = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lnkWebsite = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'Lizenzname
        '
        Me.Lizenzname.AutoSize = True
        Me.Lizenzname.ForeColor = System.Drawing.Color.Black
        Me.Lizenzname.Location = New System.Drawing.Point(48, 40)
        Me.Lizenzname.Name = "Lizenzname"
        Me.Lizenzname.Size = New System.Drawing.Size(51, 20)
        Me.Lizenzname.TabIndex = 0
        Me.Lizenzname.Text = "Name"
        '
        'txtLicenseName
        '
        Me.txtLicenseName.ForeColor = System.Drawing.Color.Black
        Me.txtLicenseName.Location = New System.Drawing.Point(52, 84)
        Me.txtLicenseName.Name = "txtLicenseName"
        Me.txtLicenseName.Size = New System.Drawing.Size(324, 26)
        Me.txtLicenseName.TabIndex = 1
        '
        'Lizenzschlüssel
        '
        Me.Lizenzschlüssel.AutoSize = True
        Me.Lizenzschlüssel.ForeColor = System.Drawing.Color.Black
        Me.Lizenzschlüssel.Location = New System.Drawing.Point(394, 40)
        Me.Lizenzschlüssel.Name = "Lizenzschlüssel"
        Me.Lizenzschlüssel.Size = New System.Drawing.Size(120, 20)
        Me.Lizenzschlüssel.TabIndex = 2
        Me.Lizenzschlüssel.Text = "Lizenzschlüssel"
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.ForeColor = System.Drawing.Color.Black
        Me.txtLicenseKey.Location = New System.Drawing.Point(398, 84)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(307, 26)
        Me.txtLicenseKey.TabIndex = 3
        '
        'lblLicenseInfo
        '
        Me.lblLicenseInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLicenseInfo.ForeColor = System.Drawing.Color.Black
        Me.lblLicenseInfo.Location = New System.Drawing.Point(48, 149)
        Me.lblLicenseInfo.Name = "lblLicenseInfo"
        Me.lblLicenseInfo.Size = New System.Drawing.Size(657, 73)
        Me.lblLicenseInfo.TabIndex = 4
        Me.lblLicenseInfo.Text = "Zizenzinformationen"
        '
        'btnActivate
        '
        Me.btnActivate.BackColor = System.Drawing.Color.Teal
        Me.btnActivate.FlatAppearance.BorderSize = 0
        Me.btnActivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActivate.ForeColor = System.Drawing.Color.White
        Me.btnActivate.Location = New System.Drawing.Point(52, 230)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(159, 44)
        Me.btnActivate.TabIndex = 5
        Me.btnActivate.Text = "&Lizenz aktivieren"
        Me.btnActivate.UseVisualStyleBackColor = False
        '
        'btnRemoveLicense
        '
        Me.btnRemoveLicense.BackColor = System.Drawing.Color.Teal
        Me.btnRemoveLicense.FlatAppearance.BorderSize = 0
        Me.btnRemoveLicense.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveLicense.ForeColor = System.Drawing.Color.White
        Me.btnRemoveLicense.Location = New System.Drawing.Point(224, 230)
        Me.btnRemoveLicense.Name = "btnRemoveLicense"
        Me.btnRemoveLicense.Size = New System.Drawing.Size(159, 44)
        Me.btnRemoveLicense.TabIndex = 6
        Me.btnRemoveLicense.Text = "&Lizenz Löschen"
        Me.btnRemoveLicense.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(542, 225)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(159, 44)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "&Schließen"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lnkWebsite
        '
        Me.lnkWebsite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkWebsite.BackColor = System.Drawing.Color.Transparent
        Me.lnkWebsite.Location = New System.Drawing.Point(12, 302)
        Me.lnkWebsite.Name = "lnkWebsite"
        Me.lnkWebsite.Size = New System.Drawing.Size(757, 26)
        Me.lnkWebsite.TabIndex = 54
        Me.lnkWebsite.TabStop = True
        Me.lnkWebsite.Text = "lnkWebsite"
        Me.lnkWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 337)
        Me.Controls.Add(Me.lnkWebsite)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRemoveLicense)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.lblLicenseInfo)
        Me.Controls.Add(Me.txtLicenseKey)
        Me.Controls.Add(Me.Lizenzschlüssel)
        Me.Controls.Add(Me.txtLicenseName)
        Me.Controls.Add(Me.Lizenzname)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(803, 393)
        Me.Name = "frmLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lizenz aktivieren"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Lizenzname As Label
    Friend WithEvents txtLicenseName As TextBox
    Friend WithEvents Lizenzschlüssel As Label
    Friend WithEvents txtLicenseKey As TextBox
    Friend WithEvents lblLicenseInfo As Label
    Friend WithEvents btnActivate As Button
    Friend WithEvents btnRemoveLicense As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents lnkWebsite As LinkLabel
End Class
