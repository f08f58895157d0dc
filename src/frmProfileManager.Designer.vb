<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmProfileManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProfileManager))
        Me.cmbProfiles = New System.Windows.Forms.ComboBox()
        Me.btnLoadProfile = New System.Windows.Forms.Button()
        Me.btnSaveProfileAs = New System.Windows.Forms.Button()
        Me.btnDeleteProfile = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnExportProfile = New System.Windows.Forms.Button()
        Me.btnImportProfile = New System.Windows.Forms.Button()
        Me.btnExportAllProfiles = New System.Windows.Forms.Button()
        Me.btnImportMultipleProfiles = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnNewProfile = New System.Windows.Forms.Button()
        Me.btnRenameProfile = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbProfiles
        '
        Me.cmbProfiles.FormattingEnabled = True
        Me.cmbProfiles.Location = New System.Drawing.Point(13, 19)
        Me.cmbProfiles.Name = "cmbProfiles"
        Me.cmbProfiles.Size = New System.Drawing.Size(367, 28)
        Me.cmbProfiles.TabIndex = 25
        Me.cmbProfiles.Text = "profil1"
        '
        'btnLoadProfile
        '
        Me.btnLoadProfile.BackColor = System.Drawing.Color.Teal
        Me.btnLoadProfile.FlatAppearance.BorderSize = 0
        Me.btnLoadProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoadProfile.ForeColor = System.Drawing.Color.White
        Me.btnLoadProfile.Location = New System.Drawing.Point(386, 17)
        Me.btnLoadProfile.Name = "btnLoadProfile"
        Me.btnLoadProfile.Size = New System.Drawing.Size(251, 33)
        Me.btnLoadProfile.TabIndex = 26
        Me.btnLoadProfile.Text = "📂 Voreinstellungen laden"
        Me.btnLoadProfile.UseVisualStyleBackColor = False
        '
        'btnSaveProfileAs
        '
        Me.btnSaveProfileAs.BackColor = System.Drawing.Color.Teal
        Me.btnSaveProfileAs.FlatAppearance.BorderSize = 0
        Me.btnSaveProfileAs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveProfileAs.ForeColor = System.Drawing.Color.White
        Me.btnSaveProfileAs.Location = New System.Drawing.Point(23, 119)
        Me.btnSaveProfileAs.Name = "btnSaveProfileAs"
        Me.btnSaveProfileAs.Size = New System.Drawing.Size(290, 41)
        Me.btnSaveProfileAs.TabIndex = 27
        Me.btnSaveProfileAs.Text = "💾 Voreinstellungen speichern"
        Me.btnSaveProfileAs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveProfileAs.UseVisualStyleBackColor = False
        '
        'btnDeleteProfile
        '
        Me.btnDeleteProfile.BackColor = System.Drawing.Color.Teal
        Me.btnDeleteProfile.FlatAppearance.BorderSize = 0
        Me.btnDeleteProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteProfile.ForeColor = System.Drawing.Color.White
        Me.btnDeleteProfile.Location = New System.Drawing.Point(23, 175)
        Me.btnDeleteProfile.Name = "btnDeleteProfile"
        Me.btnDeleteProfile.Size = New System.Drawing.Size(290, 36)
        Me.btnDeleteProfile.TabIndex = 28
        Me.btnDeleteProfile.Text = "🗑 Profil löschen"
        Me.btnDeleteProfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteProfile.UseVisualStyleBackColor = False
        '
        'btnExportProfile
        '
        Me.btnExportProfile.BackColor = System.Drawing.Color.Teal
        Me.btnExportProfile.FlatAppearance.BorderSize = 0
        Me.btnExportProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportProfile.ForeColor = System.Drawing.Color.White
        Me.btnExportProfile.Location = New System.Drawing.Point(26, 25)
        Me.btnExportProfile.Name = "btnExportProfile"
        Me.btnExportProfile.Size = New System.Drawing.Size(141, 95)
        Me.btnExportProfile.TabIndex = 29
        Me.btnExportProfile.Text = "📤 Exportieren"
        Me.btnExportProfile.UseVisualStyleBackColor = False
        '
        'btnImportProfile
        '
        Me.btnImportProfile.BackColor = System.Drawing.Color.Teal
        Me.btnImportProfile.FlatAppearance.BorderSize = 0
        Me.btnImportProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImportProfile.ForeColor = System.Drawing.Color.White
        Me.btnImportProfile.Location = New System.Drawing.Point(26, 135)
        Me.btnImportProfile.Name = "btnImportProfile"
        Me.btnImportProfile.Size = New System.Drawing.Size(141, 95)
        Me.btnImportProfile.TabIndex = 30
        Me.btnImportProfile.Text = "📥 Importieren"
        Me.btnImportProfile.UseVisualStyleBackColor = False
        '
        'btnExportAllProfiles
        '
        Me.btnExportAllProfiles.BackColor = System.Drawing.Color.Teal
        Me.btnExportAllProfiles.FlatAppearance.BorderSize = 0
        Me.btnExportAllProfiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportAllProfiles.ForeColor = System.Drawing.Color.White
        Me.btnExportAllProfiles.Location = New System.Drawing.Point(190, 25)
        Me.btnExportAllProfiles.Name = "btnExportAllProfiles"
        Me.btnExportAllProfiles.Size = New System.Drawing.Size(141, 95)
        Me.btnExportAllProfiles.TabIndex = 31
        Me.btnExportAllProfiles.Text = "📤 Alle exportieren"
        Me.btnExportAllProfiles.UseVisualStyleBackColor = False
        '
        'btnImportMultipleProfiles
        '
        Me.btnImportMultipleProfiles.BackColor = System.Drawing.Color.Teal
        Me.btnImportMultipleProfiles.FlatAppearance.BorderSize = 0
        Me.btnImportMultipleProfiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImportMultipleProfiles.ForeColor = System.Drawing.Color.White
        Me.btnImportMultipleProfiles.Location = New System.Drawing.Point(190, 135)
        Me.btnImportMultipleProfiles.Name = "btnImportMultipleProfiles"
        Me.btnImportMultipleProfiles.Size = New System.Drawing.Size(141, 95)
        Me.btnImportMultipleProfiles.TabIndex = 32
        Me.btnImportMultipleProfiles.Text = "📥 Mehrere importieren"
        Me.btnImportMultipleProfiles.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(619, 399)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(155, 39)
        Me.btnClose.TabIndex = 33
        Me.btnClose.Text = "&Schließen"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(21, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(757, 20)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Profil auswählen"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(21, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(370, 20)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Profil bearbeiten"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(403, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(375, 20)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "Profil Einstellungen sichern/wiederherstellen"
        '
        'btnNewProfile
        '
        Me.btnNewProfile.BackColor = System.Drawing.Color.Teal
        Me.btnNewProfile.FlatAppearance.BorderSize = 0
        Me.btnNewProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNewProfile.ForeColor = System.Drawing.Color.White
        Me.btnNewProfile.Location = New System.Drawing.Point(23, 25)
        Me.btnNewProfile.Name = "btnNewProfile"
        Me.btnNewProfile.Size = New System.Drawing.Size(290, 41)
        Me.btnNewProfile.TabIndex = 55
        Me.btnNewProfile.Text = "➕ Neu"
        Me.btnNewProfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewProfile.UseVisualStyleBackColor = False
        '
        'btnRenameProfile
        '
        Me.btnRenameProfile.BackColor = System.Drawing.Color.Teal
        Me.btnRenameProfile.FlatAppearance.BorderSize = 0
        Me.btnRenameProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRenameProfile.ForeColor = System.Drawing.Color.White
        Me.btnRenameProfile.Location = New System.Drawing.Point(23, 72)
        Me.btnRenameProfile.Name = "btnRenameProfile"
        Me.btnRenameProfile.Size = New System.Drawing.Size(290, 41)
        Me.btnRenameProfile.TabIndex = 56
        Me.btnRenameProfile.Text = "✏ Umbenennen"
        Me.btnRenameProfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRenameProfile.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnNewProfile)
        Me.GroupBox1.Controls.Add(Me.btnSaveProfileAs)
        Me.GroupBox1.Controls.Add(Me.btnDeleteProfile)
        Me.GroupBox1.Controls.Add(Me.btnRenameProfile)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 131)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(367, 254)
        Me.GroupBox1.TabIndex = 57
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbProfiles)
        Me.GroupBox2.Controls.Add(Me.btnLoadProfile)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 36)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(760, 61)
        Me.GroupBox2.TabIndex = 58
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnExportProfile)
        Me.GroupBox3.Controls.Add(Me.btnImportProfile)
        Me.GroupBox3.Controls.Add(Me.btnExportAllProfiles)
        Me.GroupBox3.Controls.Add(Me.btnImportMultipleProfiles)
        Me.GroupBox3.Location = New System.Drawing.Point(404, 131)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(374, 254)
        Me.GroupBox3.TabIndex = 59
        Me.GroupBox3.TabStop = False
        '
        'frmProfileManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 450)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProfileManager"
        Me.Text = "Profilverwaltung"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbProfiles As ComboBox
    Friend WithEvents btnLoadProfile As Button
    Friend WithEvents btnSaveProfileAs As Button
    Friend WithEvents btnDeleteProfile As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnExportProfile As Button
    Friend WithEvents btnImportProfile As Button
    Friend WithEvents btnExportAllProfiles As Button
    Friend WithEvents btnImportMultipleProfiles As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnNewProfile As Button
    Friend WithEvents btnRenameProfile As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
End Class
