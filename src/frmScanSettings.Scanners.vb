Partial Public Class frmScanSettings

    ''' <summary>
    ''' Lists every WIA scanner and preselects the one used last, else the first.
    ''' </summary>
    Private Sub LoadAvailableScanners()
        ' Clearing first keeps repeated calls from listing a scanner twice.
        cmbScanner.Items.Clear()

        For Each info As WIA.DeviceInfo In New WIA.DeviceManager().DeviceInfos
            If info.Type <> WIA.WiaDeviceType.ScannerDeviceType Then Continue For
            cmbScanner.Items.Add(New ScannerListItem With {
                .DisplayName = Convert.ToString(info.Properties("Name").Value),
                .DeviceId = info.DeviceID
            })
        Next

        For Each scanner As ScannerListItem In cmbScanner.Items
            ' Selection compares the saved device ID, not the display name.
            If scanner.DeviceId = My.Settings.LastScannerId Then
                cmbScanner.SelectedItem = scanner
                Exit For
            End If
        Next

        ' If the saved scanner is no longer listed, the first one is chosen; with no scanners the
        ' combo box keeps no selection.
        If cmbScanner.SelectedIndex < 0 AndAlso cmbScanner.Items.Count > 0 Then
            cmbScanner.SelectedIndex = 0
        End If
    End Sub

End Class
