''' <summary>
''' Formats a TimeSpan as German-labelled text, choosing the coarsest unit the span reaches, e.g.
''' 125 seconds gives "2 Min 05 Sek" and 0.45 seconds "450 ms".
''' </summary>
Module time_helper
    ' ============================================================
    ' Hilfsfunktionen für Zeitformatierung
    ' ============================================================
    Public Function FormatDuration(ByVal ts As TimeSpan) As String
        ' A span of one day, two hours, three minutes and four seconds gives "1 Tage 02:03:04"; 90
        ' minutes gives "01:30:00".
        If ts.TotalDays >= 1 Then
            Return $"{CInt(Math.Floor(ts.TotalDays))} Tage {ts.Hours:00}:{ts.Minutes:00}:{ts.Seconds:00}"
        ElseIf ts.TotalHours >= 1 Then
            Return $"{CInt(Math.Floor(ts.TotalHours)):00}:{ts.Minutes:00}:{ts.Seconds:00}"
        ElseIf ts.TotalMinutes >= 1 Then
            Return $"{CInt(Math.Floor(ts.TotalMinutes))} Min {ts.Seconds:00} Sek"
        ElseIf ts.TotalSeconds >= 1 Then
            ' F1 uses the current culture's decimal mark; negative spans pass no test above and
            ' end as milliseconds, e.g. "-5000 ms".
            Return $"{ts.TotalSeconds:F1} Sek"
        Else
            Return $"{ts.TotalMilliseconds:F0} ms"
        End If
    End Function

End Module
