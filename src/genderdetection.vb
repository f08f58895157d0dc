' Keeps an in-memory lookup from uppercase first names to gender codes, filled from a CSV file and
' cached by file path and last write time. LoadFirstNameGenderMap must run before
' GuessGenderFromFirstName can find anything. Calling it again rereads the file only when the path
' or timestamp changed or the map is empty. The status text reports on the configured path and the
' current map size.
Imports System.IO
Imports System.Text

Module genderdetection
    ''' <summary>
    ''' Shared by all three routines; filled only by LoadFirstNameGenderMap.
    ''' </summary>
    Private firstNameGenderMap As New Dictionary(Of String, String)
    ''' <summary>
    ''' Path and UTC write time of the last file actually read; together with a non-empty map they
    ''' let the loader skip rereading.
    ''' </summary>
    Private lastGenderFilePath As String = ""
    Private lastGenderFileWriteTime As DateTime = DateTime.MinValue

    Public Function GetFirstNameGenderMapStatusText() As String
        Dim msg As New StringBuilder()

        msg.AppendLine("Vornamen-Genderliste:")

        ' Only the configured setting is checked here, not the default file next to the executable
        ' that the loader falls back to.
        Dim genderCsvPath As String = My.Settings.firstname_gender_csv

        If String.IsNullOrWhiteSpace(genderCsvPath) Then
            msg.AppendLine("  nicht ausgewählt")
            Return msg.ToString()
        End If

        msg.AppendLine("  Datei: " & genderCsvPath)

        If Not File.Exists(genderCsvPath) Then
            msg.AppendLine("  Status: Datei nicht gefunden")
            Return msg.ToString()
        End If

        If firstNameGenderMap Is Nothing OrElse firstNameGenderMap.Count = 0 Then
            msg.AppendLine("  Status: nicht geladen oder 0 Einträge")
            Return msg.ToString()
        End If

        msg.AppendLine("  Status: aktiv")
        msg.AppendLine("  Geladene Einträge: " & firstNameGenderMap.Count.ToString())

        Return msg.ToString()
    End Function

    Public Sub LoadFirstNameGenderMap()
        Dim genderCsvPath As String = My.Settings.firstname_gender_csv

        If String.IsNullOrWhiteSpace(genderCsvPath) Then
            ' Without a configured path, firstname_gender.csv next to the executable is used.
            genderCsvPath = Path.Combine(Application.StartupPath, "firstname_gender.csv")
        End If

        ' Wenn die Datei nicht existiert, Liste leeren und raus
        If Not File.Exists(genderCsvPath) Then
            ' Clearing the cache fields as well forces a full reload once a file exists again.
            firstNameGenderMap.Clear()
            lastGenderFilePath = ""
            lastGenderFileWriteTime = DateTime.MinValue
            Exit Sub
        End If

        ' Datum der Datei abfragen
        Dim currentWriteTime As DateTime = File.GetLastWriteTimeUtc(genderCsvPath)

        ' Nur laden, wenn Map leer oder Datei verändert
        If firstNameGenderMap.Count > 0 AndAlso
       String.Equals(lastGenderFilePath, genderCsvPath, StringComparison.OrdinalIgnoreCase) AndAlso
       lastGenderFileWriteTime = currentWriteTime Then
            ' Bereits geladen und nicht verändert: nichts tun
            Exit Sub
        End If

        ' Datei laden
        firstNameGenderMap.Clear()

        If String.IsNullOrWhiteSpace(genderCsvPath) Then
            genderCsvPath = Path.Combine(Application.StartupPath, "firstname_gender.csv")
        End If

        If File.Exists(genderCsvPath) Then
            Dim lines() As String = File.ReadAllLines(genderCsvPath, System.Text.Encoding.UTF8)
            For Each line In lines
                If Not String.IsNullOrWhiteSpace(line) Then
                    Dim first As String = ""
                    Dim gender As String = ""

                    ' Semicolon lines take name and gender from the first two fields, e.g.
                    ' "Anna;w" becomes ANNA -> W; comma lines need at least three fields and use
                    ' the first and third, e.g. "Max,de,m" becomes MAX -> M.
                    If line.Contains(";") Then
                        Dim parts As String() = line.Split(";"c)
                        If parts.Length >= 2 Then
                            first = parts(0).Trim()
                            gender = parts(1).Trim()
                        End If
                    Else
                        ' Neue Logik: nur wenn KEIN Strichpunkt vorhanden ist
                        If line.Contains(",") Then
                            Dim parts As String() = line.Split(","c)
                            If parts.Length >= 3 Then
                                first = parts(0).Trim()
                                gender = parts(2).Trim()
                            End If
                        Else
                            ' Sonst Zeile überspringen
                            Continue For
                        End If
                    End If

                    If Not String.IsNullOrWhiteSpace(first) Then
                        first = first.ToUpperInvariant()
                        gender = gender.ToUpperInvariant()

                        ' F is folded into W; any other code is kept as written, uppercased.
                        If gender = "W" OrElse gender = "F" Then
                            gender = "W"
                        End If
                        If gender = "M" Then gender = "M"

                        ' For duplicate names the first line in the file wins.
                        If Not firstNameGenderMap.ContainsKey(first) Then
                            firstNameGenderMap.Add(first, gender)
                        End If
                    End If
                End If
            Next

            ' Cache-Informationen aktualisieren
            lastGenderFilePath = genderCsvPath
            lastGenderFileWriteTime = currentWriteTime
        End If
    End Sub

    Public Function GuessGenderFromFirstName(ByVal text As String) As String
        If String.IsNullOrWhiteSpace(text) Then Return ""

        Dim parts As String() = text.Split(New Char() {" "c, CChar(vbTab), "-"c, ","c, "."c, ";"c, ":"c}, StringSplitOptions.RemoveEmptyEntries)
        For Each p In parts
            Dim n As String = p.Trim().ToUpperInvariant()
            ' Tokens shorter than three characters are ignored, so titles and initials never
            ' match; the first known token decides, e.g. "Dr. Anna-Maria Huber" skips DR and then
            ' looks up ANNA.
            If n.Length >= 3 AndAlso firstNameGenderMap.ContainsKey(n) Then
                Return firstNameGenderMap(n)
            End If
        Next
        ' An empty result means no token was found or the map is not loaded.
        Return ""
    End Function
End Module
