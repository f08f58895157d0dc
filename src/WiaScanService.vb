' Helpers for the WIA scan service: one selects feeder, duplex or flatbed handling on the device,
' and the other builds a timestamped JPEG path for each scanned page.
Imports System.IO

Partial Public Class WiaScanService
    Implements IScanService

    Private Const WIA_DPS_DOCUMENT_HANDLING_STATUS As Integer = 3087
    Private Const WIA_DPS_DOCUMENT_HANDLING_SELECT As Integer = 3088

    Private Const FEEDER As Integer = &H1
    Private Const FLATBED As Integer = &H2
    Private Const DUPLEX As Integer = &H4

    Private Const WIA_IPS_CUR_INTENT As Integer = 6146
    Private Const WIA_IPS_XRES As Integer = 6147
    Private Const WIA_IPS_YRES As Integer = 6148

    Private Sub ConfigureDocumentHandling(device As WIA.Device, useAdf As Boolean, useDuplex As Boolean)
        Try
            Dim mode As Integer

            ' Flags combine bitwise, so feeder with duplex gives &H1 Or &H4 = 5; without the
            ' feeder, duplex is ignored and flatbed (2) is used.
            If useAdf Then
                mode = FEEDER
                If useDuplex Then
                    mode = mode Or DUPLEX
                End If
            Else
                mode = FLATBED
            End If

            SetDeviceIntProperty(device, WIA_DPS_DOCUMENT_HANDLING_SELECT, mode)
        Catch
            ' Ignorieren, falls Gerät diese Eigenschaft nicht bereitstellt.
        End Try
    End Sub

    Private Function BuildOutputFileName(outputFolder As String, pageNumber As Integer) As String
        ' Millisecond timestamp plus a zero-padded page number, so page 7 ends in _007.jpg and
        ' pages above 999 get more digits.
        Return Path.Combine(
        outputFolder,
        "Scan_" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & "_" & pageNumber.ToString("000") & ".jpg")
    End Function

End Class
