''' <summary>
''' Holds the settings for one scan, each with a default: UseAdf on, duplex off, 300 DPI, "Gray"
''' color mode, empty folder and device strings, and MaxPages 100.
''' </summary>
Public Class ScanRequest
    Public Property UseAdf As Boolean = True
    Public Property UseDuplex As Boolean = False
    Public Property ResolutionDpi As Integer = 300
    Public Property ColorMode As String = "Gray"
    Public Property OutputFolder As String = ""
    Public Property DeviceName As String = ""
    Public Property DeviceId As String = ""
    Public Property MaxPages As Integer = 100
End Class
