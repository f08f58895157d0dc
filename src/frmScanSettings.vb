' Collects scan options: on load it fills DPI, color mode, feeder and folder defaults, OK checks
' scanner, folder and DPI before closing, and GetRequest turns the control state into a
' ScanRequest while remembering the chosen device id.
Imports System.IO

Public Class frmScanSettings
    Private Sub frmScanSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' DPI
        cmbDpi.Items.Clear()
        cmbDpi.Items.Add("200")
        cmbDpi.Items.Add("300")
        cmbDpi.Items.Add("400")
        ' Index 1 preselects 300.
        cmbDpi.SelectedIndex = 1

        ' Farbmodus
        cmbColorMode.Items.Clear()
        cmbColorMode.Items.Add("Gray")
        cmbColorMode.Items.Add("Color")
        cmbColorMode.Items.Add("BlackWhite")
        cmbColorMode.SelectedIndex = 0

        ' ADF standardmäßig an
        chkUseAdf.Checked = True
        chkDuplex.Checked = False

        ' Standard-Zielordner
        If String.IsNullOrWhiteSpace(txtScanOutputFolder.Text) Then
            ' Only filled when empty, so existing text is kept; the default is a ScansTemp folder
            ' beside the executable.
            txtScanOutputFolder.Text = Path.Combine(Application.StartupPath, "ScansTemp")
        End If

        ' verfügbare Scanner laden
        LoadAvailableScanners()
    End Sub

    Private Sub btnBrowseScanFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseScanFolder.Click
        Using dlg As New FolderBrowserDialog()
            dlg.Description = "Bitte Zielordner für gescannte Dateien auswählen"
            ' Preselects the folder only if it exists; cancelling the dialog leaves the text
            ' unchanged.
            If Directory.Exists(txtScanOutputFolder.Text) Then
                dlg.SelectedPath = txtScanOutputFolder.Text
            End If

            If dlg.ShowDialog() = DialogResult.OK Then
                txtScanOutputFolder.Text = dlg.SelectedPath
            End If
        End Using
    End Sub

    Private Sub btnOK_Click_1(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Each failed check shows a message and returns, keeping the dialog open; whether the
        ' folder exists is not tested.
        If cmbScanner.SelectedIndex < 0 Then
            MessageBox.Show("Bitte einen Scanner auswählen.")
            Return
        End If

        If String.IsNullOrWhiteSpace(txtScanOutputFolder.Text) Then
            MessageBox.Show("Bitte einen Zielordner für die Scans angeben.")
            Return
        End If

        Dim dpi As Integer
        ' Ensures that GetRequest's parse of the same text succeeds after OK.
        If Not Integer.TryParse(cmbDpi.Text, dpi) Then
            MessageBox.Show("Ungültige DPI-Angabe.")
            Return
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the controls without re-validating, so the values are checked only when the dialog
    ''' closed through OK.
    ''' </summary>
    Public Function GetRequest() As ScanRequest
        Dim req As New ScanRequest()

        ' For any other item, DeviceName and DeviceId stay unassigned.
        Dim selectedScanner As ScannerListItem = TryCast(cmbScanner.SelectedItem, ScannerListItem)
        If selectedScanner IsNot Nothing Then
            req.DeviceName = selectedScanner.DisplayName
            req.DeviceId = selectedScanner.DeviceId
        End If

        Try
            ' Saved even when no id was assigned; a failing save is swallowed, so the request is
            ' still returned.
            My.Settings.LastScannerId = req.DeviceId
            My.Settings.Save()
        Catch ex As Exception
            ' bewusst leer
        End Try

        req.UseAdf = chkUseAdf.Checked
        req.UseDuplex = chkDuplex.Checked

        Dim dpi As Integer = 300
        Integer.TryParse(cmbDpi.Text, dpi)
        req.ResolutionDpi = dpi
        req.MaxPages = CInt(nudMaxPages.Value)

        req.ColorMode = cmbColorMode.Text
        ' Trimmed here, while OK only rejected blank text.
        req.OutputFolder = txtScanOutputFolder.Text.Trim()

        Return req
    End Function
End Class
