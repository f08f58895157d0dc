''' <summary>
''' Dialog for entering, activating and removing a license key. It shows the stored name and key and
''' leaves checking and saving to LicenseManager. After each change it reloads the license from the
''' settings to update the summary label.
''' </summary>
Public Class frmLicense

    Private Sub frmLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtLicenseName.Text = My.Settings.LicenseName
        txtLicenseKey.Text = My.Settings.LicenseKey
        RefreshLicenseInfo()

        lnkWebsite.Text = "Projekt / Kontakt"
        lnkWebsite.Links.Clear()
        ' The whole link text is clickable and carries the URL as LinkData, which the click
        ' handler reads back.
        lnkWebsite.Links.Add(0, lnkWebsite.Text.Length, "https://software.example/multifield-ocr2data/")
    End Sub

    Private Sub RefreshLicenseInfo()
        ' Reloading from the saved settings makes the label reflect what was persisted, not what
        ' is typed in the boxes.
        LicenseManager.LoadLicense()
        ' Unlimited tiers return Integer.MaxValue, shown as a word instead of that number.
        lblLicenseInfo.Text =
            "Aktuelle Lizenz: " & LicenseManager.GetLicenseDisplayText() & vbCrLf &
            "Max. Datensätze: " & If(LicenseManager.GetMaxRows() = Integer.MaxValue, "Unbegrenzt", LicenseManager.GetMaxRows().ToString())
    End Sub

    Private Sub lnkWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
        Try
            Dim url As String = Convert.ToString(e.Link.LinkData)
            If Not String.IsNullOrWhiteSpace(url) Then
                ' UseShellExecute lets the operating system open the URL with its default handler;
                ' any failure is shown in a message instead of being thrown.
                Process.Start(New ProcessStartInfo() With {.FileName = url, .UseShellExecute = True})
            End If
        Catch ex As Exception
            MessageBox.Show("Link konnte nicht geöffnet werden: " & ex.Message)
        End Try
    End Sub

    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        Dim name As String = txtLicenseName.Text.Trim()
        Dim key As String = txtLicenseKey.Text.Trim()

        If String.IsNullOrWhiteSpace(name) Then
            MessageBox.Show("Bitte einen Lizenznamen eingeben.")
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(key) Then
            MessageBox.Show("Bitte einen Lizenzschlüssel eingeben.")
            Exit Sub
        End If

        ' SaveLicense validates before storing, so an invalid key leaves the saved license
        ' unchanged.
        If LicenseManager.SaveLicense(name, key) Then
            MessageBox.Show("Lizenz erfolgreich aktiviert." & vbCrLf & vbCrLf & "Lizenztyp: " & LicenseManager.GetLicenseDisplayText(), "Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Information)
            RefreshLicenseInfo()
        Else
            MessageBox.Show("Der eingegebene Lizenzschlüssel ist ungültig.", "Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub btnRemoveLicense_Click(sender As Object, e As EventArgs) Handles btnRemoveLicense.Click
        ' Settings and text boxes are cleared only after the user confirms.
        If MessageBox.Show("Soll die gespeicherte Lizenz wirklich entfernt werden?", "Lizenz entfernen", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            LicenseManager.ClearLicense()
            txtLicenseName.Text = ""
            txtLicenseKey.Text = ""
            RefreshLicenseInfo()
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
