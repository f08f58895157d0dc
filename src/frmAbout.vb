Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = "Info - MultiField OCR2026"

        lblProductName.Text = "MultiField OCR2026"
        lblVersion.Text = "Version " & GetAppVersionString()

        lblDescription.Text =
            "MultiField OCR2026 ist ein Werkzeug zur feldbasierten OCR-Erkennung " &
            "für PDF-, PNG- und JPG-Dokumente mit flexiblem Export nach CSV, Excel, JSON oder XML." & vbCrLf & vbCrLf &
            "Funktionen:" & vbCrLf &
            "• Scan- und Dateiverarbeitung" & vbCrLf &
            "• Visueller Editor für OCR-Felder" & vbCrLf &
            "• Benutzerdefinierte Formate und Filter" & vbCrLf &
            "• Export in strukturierte Tabellenformate"

        lblLicense.Text = "Lizenz: " & LicenseManager.GetLicenseDisplayText()
        ' The year is taken from the clock each time the form loads.
        lblCopyright.Text = "© " & DateTime.Now.Year.ToString() & " Beispielsoft (by Musterweb.example)" & vbCrLf &
                            "Alle Rechte vorbehalten."

        lnkWebsite.Text = "Projekt / Kontakt"
        ' Removes any existing link before adding one over the whole text, from 0 to its length,
        ' so a click anywhere on it carries the stored address.
        lnkWebsite.Links.Clear()
        lnkWebsite.Links.Add(0, lnkWebsite.Text.Length, "https://musterweb.example/software-angebote/multifield-ocr2data/")

        picLogo.SizeMode = PictureBoxSizeMode.Zoom

        btnOK.Text = "OK"
        btnLicense.Text = "Lizenz..."

    End Sub

    Private Function GetAppVersionString() As String
        Try
            Dim ver = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            If ver IsNot Nothing Then
                Return $"{ver.Major}.{ver.Minor}.{ver.Build}"
            End If
        Catch
        End Try
        Return "unbekannt"
    End Function

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnLicense_Click(sender As System.Object, e As System.EventArgs) Handles btnLicense.Click
        ' ShowDialog(Me) blocks until the license dialog closes. Using disposes it afterwards.
        Using licDlg As New frmLicense()
            licDlg.ShowDialog(Me)
        End Using
        ' Refreshes the label after the dialog closes, since the license may have changed there.
        lblLicense.Text = "Lizenz: " & LicenseManager.GetLicenseDisplayText()
    End Sub

    Private Sub lnkWebsite_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
        Try
            ' Convert.ToString turns missing link data into an empty string, which the next check
            ' skips.
            Dim url As String = Convert.ToString(e.Link.LinkData)
            If Not String.IsNullOrWhiteSpace(url) Then
                ' UseShellExecute is needed so the address opens in its default handler instead of
                ' being run as a program file.
                Process.Start(New ProcessStartInfo() With {
                    .FileName = url,
                    .UseShellExecute = True
                })
            End If
        Catch ex As Exception
            ' Failures are shown to the user instead of escaping the event handler.
            MessageBox.Show("Link konnte nicht geöffnet werden: " & ex.Message)
        End Try
    End Sub

End Class
