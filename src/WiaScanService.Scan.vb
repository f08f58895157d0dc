Imports System.IO

Partial Public Class WiaScanService

    ''' <summary>
    ''' Colour intents of WIA_IPS_CUR_INTENT for the texts that frmScanSettings offers.
    ''' </summary>
    Private Const WIA_INTENT_IMAGE_TYPE_COLOR As Integer = &H1
    Private Const WIA_INTENT_IMAGE_TYPE_GRAYSCALE As Integer = &H2
    Private Const WIA_INTENT_IMAGE_TYPE_TEXT As Integer = &H4

    ''' <summary>
    ''' Bit of WIA_DPS_DOCUMENT_HANDLING_STATUS that says paper is in the feeder.
    ''' </summary>
    Private Const FEED_READY As Integer = &H1

    ''' <summary>
    ''' Success becomes True only once at least one page has been saved; every failure, including an
    ''' exception, leaves it False with a German message in Message.
    ''' </summary>
    Public Function Scan(request As ScanRequest) As ScanResult Implements IScanService.Scan
        Dim result As New ScanResult()

        Try
            Dim deviceInfo As WIA.DeviceInfo = Nothing
            For Each info As WIA.DeviceInfo In New WIA.DeviceManager().DeviceInfos
                ' A device is taken only if it is a scanner and its ID equals the requested one
                ' exactly.
                If info.Type = WIA.WiaDeviceType.ScannerDeviceType AndAlso info.DeviceID = request.DeviceId Then
                    deviceInfo = info
                    Exit For
                End If
            Next

            If deviceInfo Is Nothing Then
                result.Message = "Es wurde kein Scanner gefunden."
                Return result
            End If

            Dim device As WIA.Device = deviceInfo.Connect()
            ConfigureDocumentHandling(device, request.UseAdf, request.UseDuplex)

            ' WIA automation collections are 1-based, so index 1 is the device's first item.
            Dim item As WIA.Item = device.Items(1)
            SetIntProperty(item.Properties, WIA_IPS_CUR_INTENT, GetColorIntent(request.ColorMode))
            ' The same DPI goes to both axes, so pages are never scaled unevenly.
            SetIntProperty(item.Properties, WIA_IPS_XRES, request.ResolutionDpi)
            SetIntProperty(item.Properties, WIA_IPS_YRES, request.ResolutionDpi)

            If Not Directory.Exists(request.OutputFolder) Then
                Directory.CreateDirectory(request.OutputFolder)
            End If

            ' The feeder is emptied page by page up to MaxPages; the flatbed gives one page.
            While result.Files.Count < request.MaxPages AndAlso
                  (If(request.UseAdf, FeederHasPaper(device), result.Files.Count = 0))
                ' Each pass transfers one JPEG from the same item and saves it before the loop
                ' condition checks the feeder again.
                Dim image = CType(item.Transfer(WIA.FormatID.wiaFormatJPEG), WIA.ImageFile)
                ' Page numbers passed on start at 1, since Files.Count is read before the new file
                ' is added.
                Dim targetFile As String = BuildOutputFileName(request.OutputFolder, result.Files.Count + 1)
                image.SaveFile(targetFile)
                result.Files.Add(targetFile)
            End While

            ' A MaxPages of zero or less also lands here, because the loop never runs.
            If result.Files.Count = 0 Then
                result.Message = "Es wurde keine Seite gescannt. Bitte Papier einlegen."
                Return result
            End If

            result.Success = True
        Catch ex As Exception
            ' Pages saved before the failure stay in Files even though Success stays False.
            result.Message = "Fehler beim Scannen: " & ex.Message
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Device-level properties follow the same first-match, skip-if-absent rule as item properties.
    ''' </summary>
    Private Sub SetDeviceIntProperty(device As WIA.Device, propertyId As Integer, value As Integer)
        SetIntProperty(device.Properties, propertyId, value)
    End Sub

    ''' <summary>
    ''' A property the device does not offer is left out.
    ''' </summary>
    Private Sub SetIntProperty(properties As WIA.Properties, propertyId As Integer, value As Integer)
        For Each prop As WIA.Property In properties
            If prop.PropertyID = propertyId Then
                prop.Value = value
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' For example, a status of &amp;H5 gives &amp;H5 And &amp;H1 = 1, so paper is reported;
    ''' &amp;H4 gives 0. A device without this property counts as empty, so a feeder scan on it
    ''' saves no page.
    ''' </summary>
    Private Function FeederHasPaper(device As WIA.Device) As Boolean
        For Each prop As WIA.Property In device.Properties
            If prop.PropertyID = WIA_DPS_DOCUMENT_HANDLING_STATUS Then
                Return (CInt(prop.Value) And FEED_READY) <> 0
            End If
        Next
        Return False
    End Function

    Private Function GetColorIntent(colorMode As String) As Integer
        ' Matching ignores case and surrounding spaces, and Nothing counts as empty, so " Color "
        ' gives colour while empty or unknown texts give grayscale.
        Select Case If(colorMode, "").Trim().ToLowerInvariant()
            Case "color"
                Return WIA_INTENT_IMAGE_TYPE_COLOR
            Case "blackwhite"
                Return WIA_INTENT_IMAGE_TYPE_TEXT
            Case Else
                Return WIA_INTENT_IMAGE_TYPE_GRAYSCALE
        End Select
    End Function

End Class
