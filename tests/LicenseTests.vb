''' <summary>
''' Checks that the licence stays Free for a missing name, a missing key, a wrong key or a stored
''' key that does not fit the name. It also checks that removing a licence clears the stored name
''' and key, and that the About window reports the licence. ValidateKey, SaveLicense and LoadLicense
''' are called directly, and the dialogs are driven through their buttons.
''' </summary>
Public Class LicenseTests

    <Fact>
    Public Sub Licence_dialog_refuses_missing_and_wrong_keys_and_stays_free()
        Using form = StartMainWindow(), dialog As New frmLicense()
            dialog.Show()
            ' Three activation attempts run in one action, and each should end with its own
            ' message.
            Dim shown = AnswerDialogs(Sub()
                                          dialog.txtLicenseName.Text = " "
                                          dialog.btnActivate.PerformClick()
                                          dialog.txtLicenseName.Text = "Erika Muster"
                                          dialog.txtLicenseKey.Text = ""
                                          dialog.btnActivate.PerformClick()
                                          dialog.txtLicenseKey.Text = "AAAAA-BBBBB-CCCCC-DDDDD"
                                          dialog.btnActivate.PerformClick()
                                      End Sub)

            Assert.Equal({"Bitte einen Lizenznamen eingeben.", "Bitte einen Lizenzschlüssel eingeben.", "Der eingegebene Lizenzschlüssel ist ungültig."}, shown)
            Assert.Equal(LicenseType.Free, LicenseManager.CurrentLicense)
            ' A refused key is not stored.
            Assert.Equal("", Settings.LicenseKey)
            Assert.Equal("Aktuelle Lizenz: Free" & vbCrLf & "Max. Datensätze: 10", dialog.lblLicenseInfo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Stored_keys_that_do_not_fit_the_name_are_refused()
        Dim detected As LicenseType = LicenseType.Unlimited
        ' Each refusal also resets the out value to Free, although it starts as Unlimited.
        For Each key In {"", "AAAAA-BBBBB-CCCCC-DDDDD", "aaaaabbbbbcccccddddd", Nothing}
            Assert.False(LicenseManager.ValidateKey("Erika Muster", key, detected))
            Assert.Equal(LicenseType.Free, detected)
        Next
        Assert.False(LicenseManager.SaveLicense("Erika Muster", "AAAAA-BBBBB-CCCCC-DDDDD"))

        Settings.LicenseName = "Erika Muster"
        Settings.LicenseKey = "AAAAA-BBBBB-CCCCC-DDDDD"
        ' A stored key that does not fit the name loads as Free, with the 10-row limit.
        LicenseManager.LoadLicense()
        Assert.Equal(LicenseType.Free, LicenseManager.CurrentLicense)
        Assert.Equal(10, LicenseManager.GetMaxRows())
    End Sub

    <Fact>
    Public Sub Removing_the_licence_clears_it_and_about_shows_the_licence()
        Using form = StartMainWindow()
            Settings.LicenseName = "Erika Muster"
            Settings.LicenseKey = "AAAAA-BBBBB-CCCCC-DDDDD"
            Using dialog As New frmLicense()
                dialog.Show()
                ' Yes confirms the removal question.
                AnswerDialogs(Sub() dialog.btnRemoveLicense.PerformClick(), DialogResult.Yes)
                Assert.Equal(("", ""), (Settings.LicenseName, Settings.LicenseKey))
                Assert.Equal("", dialog.txtLicenseKey.Text)
            End Using

            Dim aboutLicence As String = Nothing
            ' The About window is answered by a function that reads its licence label and clicks
            ' its licence button. The licence dialog opened from there is answered with Cancel, so
            ' two texts are collected, the first being the About window's title.
            Dim shown = AnswerDialogs(Sub() form.TorroRixToolStripMenuItem.PerformClick(),
                                      New Func(Of Form, DialogResult)(Function(about)
                                                                          aboutLicence = CType(about, frmAbout).lblLicense.Text
                                                                          CType(about, frmAbout).btnLicense.PerformClick()
                                                                          Return DialogResult.OK
                                                                      End Function), DialogResult.Cancel)
            Assert.Equal("Lizenz: Free", aboutLicence)
            Assert.Equal("Info - MultiField OCR2026", shown(0))
            Assert.Equal(2, shown.Count)
        End Using
    End Sub

End Class
