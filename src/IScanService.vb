''' <summary>
''' Declares one Scan operation that turns a ScanRequest into a ScanResult.
''' </summary>
Public Interface IScanService
    Function Scan(request As ScanRequest) As ScanResult
End Interface
