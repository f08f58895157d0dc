<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class program_settings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(program_settings))
        Me.btnBrowseTess = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_choose_gender_from_firstname_CSV = New System.Windows.Forms.Button()
        Me.Button_choose_custom_formats_json = New System.Windows.Forms.Button()
        Me.Label_tesseract_path_info = New System.Windows.Forms.Label()
        Me.gender_from_firstname_CSV_path_info = New System.Windows.Forms.Label()
        Me.btn_import_gender_data2CurrentList = New System.Windows.Forms.Button()
        Me.Label_custom_formats_json_path_info = New System.Windows.Forms.Label()
        Me.TextBox_custom_formats_json_editor = New System.Windows.Forms.TextBox()
        Me.Button_save_custom_formats_json = New System.Windows.Forms.Button()
        Me.Button_create_example_custom_formats_json = New System.Windows.Forms.Button()
        Me.Button_reload_custom_formats_json_optional = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBrowseTess
        '
        Me.btnBrowseTess.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseTess.BackColor = System.Drawing.Color.Teal
        Me.btnBrowseTess.FlatAppearance.BorderSize = 0
        Me.btnBrowseTess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseTess.ForeColor = System.Drawing.Color.White
        Me.btnBrowseTess.Location = New System.Drawing.Point(540, 8)
        Me.btnBrowseTess.Name = "btnBrowseTess"
        Me.btnBrowseTess.Size = New System.Drawing.Size(136, 29)
        Me.btnBrowseTess.TabIndex = 46
        Me.btnBrowseTess.Text = "&Pfad ändern..."
        Me.btnBrowseTess.UseVisualStyleBackColor = False
        '
        'Button_choose_gender_from_firstname_CSV
        '
        Me.Button_choose_gender_from_firstname_CSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_choose_gender_from_firstname_CSV.BackColor = System.Drawing.Color.Teal
        Me.Button_choose_gender_from_firstname_CSV.FlatAppearance.BorderSize = 0
        Me.Button_choose_gender_from_firstname_CSV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_choose_gender_from_firstname_CSV.ForeColor = System.Drawing.Color.White
        Me.Button_choose_gender_from_firstname_CSV.Location = New System.Drawing.Point(704, 16)
        Me.Button_choose_gender_from_firstname_CSV.Name = "Button_choose_gender_from_firstname_CSV"
        Me.Button_choose_gender_from_firstname_CSV.Size = New System.Drawing.Size(218, 29)
        Me.Button_choose_gender_from_firstname_CSV.TabIndex = 50
        Me.Button_choose_gender_from_firstname_CSV.Text = "&Datei auswählen..."
        Me.ToolTip1.SetToolTip(Me.Button_choose_gender_from_firstname_CSV, resources.GetString("Button_choose_gender_from_firstname_CSV.ToolTip"))
        Me.Button_choose_gender_from_firstname_CSV.UseVisualStyleBackColor = False
        '
        'Button_choose_custom_formats_json
        '
        Me.Button_choose_custom_formats_json.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_choose_custom_formats_json.BackColor = System.Drawing.Color.Teal
        Me.Button_choose_custom_formats_json.FlatAppearance.BorderSize = 0
        Me.Button_choose_custom_formats_json.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_choose_custom_formats_json.ForeColor = System.Drawing.Color.White
        Me.Button_choose_custom_formats_json.Location = New System.Drawing.Point(704, 175)
        Me.Button_choose_custom_formats_json.Name = "Button_choose_custom_formats_json"
        Me.Button_choose_custom_formats_json.Size = New System.Drawing.Size(218, 29)
        Me.Button_choose_custom_formats_json.TabIndex = 54
        Me.Button_choose_custom_formats_json.Text = "&Datei auswählen..."
        Me.ToolTip1.SetToolTip(Me.Button_choose_custom_formats_json, "JSON Datei auswählen")
        Me.Button_choose_custom_formats_json.UseVisualStyleBackColor = False
        '
        'Label_tesseract_path_info
        '
        Me.Label_tesseract_path_info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_tesseract_path_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_tesseract_path_info.Location = New System.Drawing.Point(6, 22)
        Me.Label_tesseract_path_info.Name = "Label_tesseract_path_info"
        Me.Label_tesseract_path_info.Size = New System.Drawing.Size(640, 47)
        Me.Label_tesseract_path_info.TabIndex = 48
        Me.Label_tesseract_path_info.Text = "Tesseract-Pfad:"
        Me.ToolTip1.SetToolTip(Me.Label_tesseract_path_info, "Doppelklick: Verzeichnis im Explorer anzeigen")
        '
        'gender_from_firstname_CSV_path_info
        '
        Me.gender_from_firstname_CSV_path_info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gender_from_firstname_CSV_path_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gender_from_firstname_CSV_path_info.Location = New System.Drawing.Point(6, 22)
        Me.gender_from_firstname_CSV_path_info.Name = "gender_from_firstname_CSV_path_info"
        Me.gender_from_firstname_CSV_path_info.Size = New System.Drawing.Size(889, 56)
        Me.gender_from_firstname_CSV_path_info.TabIndex = 51
        Me.gender_from_firstname_CSV_path_info.Text = "Geschlecht (gender recognation) CSV-Pfad:"
        Me.ToolTip1.SetToolTip(Me.gender_from_firstname_CSV_path_info, "Doppelklick: Datei öffnen oder im Explorer anzeigen")
        '
        'btn_import_gender_data2CurrentList
        '
        Me.btn_import_gender_data2CurrentList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_import_gender_data2CurrentList.BackColor = System.Drawing.SystemColors.Highlight
        Me.btn_import_gender_data2CurrentList.FlatAppearance.BorderSize = 0
        Me.btn_import_gender_data2CurrentList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_import_gender_data2CurrentList.ForeColor = System.Drawing.Color.White
        Me.btn_import_gender_data2CurrentList.Location = New System.Drawing.Point(549, 85)
        Me.btn_import_gender_data2CurrentList.Name = "btn_import_gender_data2CurrentList"
        Me.btn_import_gender_data2CurrentList.Size = New System.Drawing.Size(346, 29)
        Me.btn_import_gender_data2CurrentList.TabIndex = 55
        Me.btn_import_gender_data2CurrentList.Text = "Weitere Vorname+Anrede Daten &hinzufügen"
        Me.ToolTip1.SetToolTip(Me.btn_import_gender_data2CurrentList, "Inhalte aus weiteren Gender Anrede Dateien zur aktuell ausgewählten Datei dazumis" &
        "chen...")
        Me.btn_import_gender_data2CurrentList.UseVisualStyleBackColor = False
        '
        'Label_custom_formats_json_path_info
        '
        Me.Label_custom_formats_json_path_info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_custom_formats_json_path_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_custom_formats_json_path_info.Location = New System.Drawing.Point(6, 22)
        Me.Label_custom_formats_json_path_info.Name = "Label_custom_formats_json_path_info"
        Me.Label_custom_formats_json_path_info.Size = New System.Drawing.Size(881, 54)
        Me.Label_custom_formats_json_path_info.TabIndex = 52
        Me.Label_custom_formats_json_path_info.Text = "Benutzerdefinierte Format Filter Voreisntellungen Datei Pfad"
        '
        'TextBox_custom_formats_json_editor
        '
        Me.TextBox_custom_formats_json_editor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_custom_formats_json_editor.Location = New System.Drawing.Point(10, 79)
        Me.TextBox_custom_formats_json_editor.Multiline = True
        Me.TextBox_custom_formats_json_editor.Name = "TextBox_custom_formats_json_editor"
        Me.TextBox_custom_formats_json_editor.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_custom_formats_json_editor.Size = New System.Drawing.Size(668, 382)
        Me.TextBox_custom_formats_json_editor.TabIndex = 55
        Me.TextBox_custom_formats_json_editor.WordWrap = False
        '
        'Button_save_custom_formats_json
        '
        Me.Button_save_custom_formats_json.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_save_custom_formats_json.BackColor = System.Drawing.SystemColors.Highlight
        Me.Button_save_custom_formats_json.FlatAppearance.BorderSize = 0
        Me.Button_save_custom_formats_json.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_save_custom_formats_json.ForeColor = System.Drawing.Color.White
        Me.Button_save_custom_formats_json.Location = New System.Drawing.Point(693, 418)
        Me.Button_save_custom_formats_json.Name = "Button_save_custom_formats_json"
        Me.Button_save_custom_formats_json.Size = New System.Drawing.Size(202, 36)
        Me.Button_save_custom_formats_json.TabIndex = 56
        Me.Button_save_custom_formats_json.Text = "&speichern"
        Me.Button_save_custom_formats_json.UseVisualStyleBackColor = False
        '
        'Button_create_example_custom_formats_json
        '
        Me.Button_create_example_custom_formats_json.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_create_example_custom_formats_json.BackColor = System.Drawing.SystemColors.Highlight
        Me.Button_create_example_custom_formats_json.FlatAppearance.BorderSize = 0
        Me.Button_create_example_custom_formats_json.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_create_example_custom_formats_json.ForeColor = System.Drawing.Color.White
        Me.Button_create_example_custom_formats_json.Location = New System.Drawing.Point(693, 108)
        Me.Button_create_example_custom_formats_json.Name = "Button_create_example_custom_formats_json"
        Me.Button_create_example_custom_formats_json.Size = New System.Drawing.Size(202, 36)
        Me.Button_create_example_custom_formats_json.TabIndex = 57
        Me.Button_create_example_custom_formats_json.Text = "&BeispielFilter laden"
        Me.Button_create_example_custom_formats_json.UseVisualStyleBackColor = False
        '
        'Button_reload_custom_formats_json_optional
        '
        Me.Button_reload_custom_formats_json_optional.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_reload_custom_formats_json_optional.BackColor = System.Drawing.SystemColors.Highlight
        Me.Button_reload_custom_formats_json_optional.FlatAppearance.BorderSize = 0
        Me.Button_reload_custom_formats_json_optional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_reload_custom_formats_json_optional.ForeColor = System.Drawing.Color.White
        Me.Button_reload_custom_formats_json_optional.Location = New System.Drawing.Point(693, 163)
        Me.Button_reload_custom_formats_json_optional.Name = "Button_reload_custom_formats_json_optional"
        Me.Button_reload_custom_formats_json_optional.Size = New System.Drawing.Size(202, 36)
        Me.Button_reload_custom_formats_json_optional.TabIndex = 58
        Me.Button_reload_custom_formats_json_optional.Text = "&Filter neu laden"
        Me.Button_reload_custom_formats_json_optional.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(14, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(420, 20)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Tesseract-Pfad"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(11, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(420, 20)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Format Filter [gender_guess] - Anrede/Geschlecht (m/w) Erkennung"
        Me.ToolTip1.SetToolTip(Me.Label1, "Einstellungen für Formatfilter [gender_guess]")
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(11, 187)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(420, 20)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Format Filter - benutzerdefinierte Filter"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.ChatGPT_Image_25__März_2026__01_34_05
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(878, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(69, 61)
        Me.PictureBox1.TabIndex = 45
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label_tesseract_path_info)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(662, 76)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btn_import_gender_data2CurrentList)
        Me.GroupBox2.Controls.Add(Me.gender_from_firstname_CSV_path_info)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 43)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(911, 128)
        Me.GroupBox2.TabIndex = 63
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label_custom_formats_json_path_info)
        Me.GroupBox3.Controls.Add(Me.TextBox_custom_formats_json_editor)
        Me.GroupBox3.Controls.Add(Me.Button_save_custom_formats_json)
        Me.GroupBox3.Controls.Add(Me.Button_create_example_custom_formats_json)
        Me.GroupBox3.Controls.Add(Me.Button_reload_custom_formats_json_optional)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 205)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(911, 497)
        Me.GroupBox3.TabIndex = 63
        Me.GroupBox3.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 82)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(944, 708)
        Me.TabControl1.TabIndex = 64
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.btnBrowseTess)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(687, 611)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Texterkennung"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.Button_choose_custom_formats_json)
        Me.TabPage2.Controls.Add(Me.Button_choose_gender_from_firstname_CSV)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(936, 675)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Format Filter Einstellungen"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'program_settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(959, 802)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(728, 858)
        Me.Name = "program_settings"
        Me.Text = "Programm Einstellungen"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnBrowseTess As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label_tesseract_path_info As Label
    Friend WithEvents Button_choose_gender_from_firstname_CSV As Button
    Friend WithEvents gender_from_firstname_CSV_path_info As Label
    Friend WithEvents Label_custom_formats_json_path_info As Label
    Friend WithEvents Button_choose_custom_formats_json As Button
    Friend WithEvents TextBox_custom_formats_json_editor As TextBox
    Friend WithEvents Button_save_custom_formats_json As Button
    Friend WithEvents Button_create_example_custom_formats_json As Button
    Friend WithEvents Button_reload_custom_formats_json_optional As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents btn_import_gender_data2CurrentList As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
End Class
