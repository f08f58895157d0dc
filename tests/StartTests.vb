Imports System.Text.Json

Public Class StartTests

    <Fact>
    Public Sub Start_creates_the_default_profile_and_shows_the_free_licence()
        Using form = StartMainWindow()
            ' StartMainWindow deletes the Profiles folder, so this profil1.json must have been
            ' written by the form's start.
            Dim json = File.ReadAllText(Path.Combine(Application.StartupPath, "Profiles", "profil1.json"))
            Dim profile = JsonSerializer.Deserialize(Of RectProfileItem)(json)
            ' These are the default profile's fields in this order, and the result rows built in
            ' ViewTests follow the same order.
            Assert.Equal({"Verwendungszweck", "Kennzeichen", "Vorname", "Nachname", "Geschlecht"}, profile.Fields.Select(Function(f) f.Name))
            Assert.Equal("profil1", form.cmbProfiles.Text)
            Assert.Equal("Lizenz: Free", form.lblLicenseStatus.Text)
            Assert.Equal({"CSV", "Excel", "JSON", "XML", "HTML-Vorlage"}, form.cmbExportFormat.Items.Cast(Of String)())
        End Using
    End Sub

End Class
