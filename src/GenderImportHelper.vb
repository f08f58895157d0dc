' Appends first-name/gender pairs from a comma-separated source file to a target list, skipping
' names the list already has. The target is read once to collect its names and to see whether its
' last line is ended. Each source row is then turned into a name key and an M or W gender, by
' salutation or by a third column. Each new name goes into the same set of known names, so repeats
' inside the source are skipped too. New rows are written in the target's own layout and encoding,
' and the counts come back in a GenderImportResult.
Imports Microsoft.VisualBasic.FileIO
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Module GenderImportHelper

    Public Class GenderImportResult
        Public Property ImportedCount As Integer
        Public Property SkippedMalformedLines As Integer
        Public Property SkippedExistingCount As Integer
        ''' <summary>
        ''' Holds every appended row in order, so it has exactly ImportedCount entries.
        ''' </summary>
        Public Property SampleEntries As New List(Of String)
    End Class

    ''' <summary>
    ''' Filled only by the two Try functions, which leave NameKey upper-cased and Gender as "M" or
    ''' "W".
    ''' </summary>
    Private Structure GenderEntry
        Public NameKey As String
        Public Gender As String
    End Structure

    ''' <summary>
    ''' Both paths must name existing files: the encoding probes and the read open them, and any I/O
    ''' error reaches the caller.
    ''' </summary>
    Public Function ImportGenderDataIntoCurrentList(ByVal targetFile As String, ByVal sourceFile As String) As GenderImportResult
        Dim sourceEncoding = DetectTextEncoding(sourceFile)
        Dim targetEncoding = DetectTextEncoding(targetFile)
        Dim result As New GenderImportResult()
        Dim targetFormat = DetectGenderTargetFormat(targetFile)

        ' Read once: the lines give the existing names, the text's end tells whether the last line
        ' is ended.
        Dim existingText = File.ReadAllText(targetFile, targetEncoding)
        ' Keys are upper-cased already, so the ignore-case comparer only matters for keys added
        ' later in this method.
        Dim existingNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Each kind of line break is accepted; the blank pieces this leaves are rejected by
        ' TryParseGenderLine.
        For Each line In existingText.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
            Dim existingEntry = TryParseGenderLine(line)
            If existingEntry.HasValue Then
                existingNames.Add(existingEntry.Value.NameKey)
            End If
        Next

        Dim newRows As New List(Of String)()

        Using parser As New TextFieldParser(sourceFile, sourceEncoding)
            parser.TextFieldType = FieldType.Delimited
            parser.SetDelimiters(",")
            ' With quotes honoured, a field such as "Herr, Dr." stays one field instead of being
            ' split at its comma.
            parser.HasFieldsEnclosedInQuotes = True
            Dim firstRow = True

            While Not parser.EndOfData
                Dim fields As String() = Nothing

                Try
                    fields = parser.ReadFields()
                Catch ex As MalformedLineException
                    ' Only unparsable lines are counted; short or unconvertible rows are dropped
                    ' without a count.
                    result.SkippedMalformedLines += 1
                    Continue While
                End Try

                ' Such rows also leave firstRow set, so the header test still applies to the first
                ' row with two or more fields.
                If fields Is Nothing OrElse fields.Length < 2 Then
                    Continue While
                End If

                If firstRow Then
                    firstRow = False
                    Dim joinedHeader = String.Join(" ", fields).ToLowerInvariant()
                    ' A header is any first row that mentions one of these words in any field,
                    ' e.g. "Vorname,Anrede".
                    If joinedHeader.Contains("vorname") OrElse joinedHeader.Contains("kontakt") OrElse joinedHeader.Contains("geschlecht") Then
                        Continue While
                    End If
                End If

                Dim importedEntry = TryConvertForeignGenderRow(fields)
                If Not importedEntry.HasValue Then
                    Continue While
                End If

                Dim nameKey = importedEntry.Value.NameKey
                Dim gender = importedEntry.Value.Gender
                ' The set also holds names added earlier in this loop, so a name given twice in
                ' the source counts once as imported and once here.
                If existingNames.Contains(nameKey) Then
                    result.SkippedExistingCount += 1
                    Continue While
                End If

                existingNames.Add(nameKey)
                Dim csvLine As String
                If targetFormat = "csv_count_gender" Then
                    ' For key "ANNA" and gender "W" this gives "Anna,0,w"; the other branch gives
                    ' "ANNA;W".
                    csvLine = ToTitleCaseName(nameKey) & ",0," & gender.ToLowerInvariant()
                Else
                    csvLine = nameKey.ToUpperInvariant() & ";" & gender.ToUpperInvariant()
                End If
                newRows.Add(csvLine)
                result.SampleEntries.Add(csvLine)
            End While
        End Using

        ' The target file stays untouched when nothing new was found. A last line without a line
        ' break is ended first, so the first new row starts a line of its own.
        If newRows.Count > 0 Then
            ' Without this newline the first new row would be joined onto the old last line; an
            ' empty file needs none.
            If existingText.Length > 0 AndAlso Not existingText.EndsWith(vbLf) Then File.AppendAllText(targetFile, Environment.NewLine, targetEncoding)
            File.AppendAllLines(targetFile, newRows, targetEncoding)
        End If

        result.ImportedCount = newRows.Count
        Return result
    End Function

    ''' <summary>
    ''' Reads one target line. A line with a semicolon uses columns 0 and 1, e.g. "anna;f" gives
    ''' ANNA and W. Otherwise a comma line needs three columns and uses columns 0 and 2, e.g.
    ''' "Max,12,m" gives MAX and M. Lines with any other gender, no name or no separator give
    ''' Nothing.
    ''' </summary>
    Private Function TryParseGenderLine(ByVal line As String) As GenderEntry?
        If String.IsNullOrWhiteSpace(line) Then
            Return Nothing
        End If

        Dim nameKey As String = ""
        Dim gender As String = ""

        If line.Contains(";") Then
            Dim columns = line.Split(";"c)
            If columns.Length >= 2 Then
                nameKey = columns(0).Trim()
                gender = columns(1).Trim()
            End If
        ElseIf line.Contains(",") Then
            Dim columns = line.Split(","c)
            If columns.Length >= 3 Then
                ' The header row of the comma layout is not a name.
                If columns(0).Trim().ToLowerInvariant() = "vorname" Then
                    Return Nothing
                End If
                nameKey = columns(0).Trim()
                gender = columns(2).Trim()
            End If
        End If

        If String.IsNullOrWhiteSpace(nameKey) Then
            Return Nothing
        End If

        nameKey = nameKey.ToUpperInvariant()
        gender = gender.ToUpperInvariant()
        ' F is taken as W, so both spellings mean the same entry.
        If gender = "F" Then
            gender = "W"
        End If
        If gender <> "M" AndAlso gender <> "W" Then
            Return Nothing
        End If

        Return New GenderEntry With {
            .NameKey = nameKey,
            .Gender = gender
        }
    End Function

    ''' <summary>
    ''' Tries the salutation in field 1 first: {"Anna Maria", "Frau"} gives ANNA and W, since only
    ''' the first word of the name is kept. If that fails and a third field exists, that field is
    ''' the gender: {"Max", "", "m"} gives MAX and M.
    ''' </summary>
    Private Function TryConvertForeignGenderRow(ByVal fields As String()) As GenderEntry?
        If fields Is Nothing OrElse fields.Length < 2 Then
            Return Nothing
        End If

        Dim nameKey As String = ""
        Dim gender As String = ""

        If fields.Length >= 2 Then
            Dim firstName = NormalizeImportedName(fields(0))
            Dim salutation = NormalizeImportedText(fields(1)).ToLowerInvariant()
            If Not String.IsNullOrWhiteSpace(firstName) Then
                ' A bare "herr" or one followed by a space matches, so "Herr Dr." does, while a
                ' longer word that merely starts with "herr" does not.
                If salutation.StartsWith("herr ") OrElse salutation = "herr" Then
                    Return New GenderEntry With {
                        .NameKey = firstName.ToUpperInvariant(),
                        .Gender = "M"
                    }
                End If
                If salutation.StartsWith("frau ") OrElse salutation = "frau" Then
                    Return New GenderEntry With {
                        .NameKey = firstName.ToUpperInvariant(),
                        .Gender = "W"
                    }
                End If
            End If
        End If

        If fields.Length >= 3 Then
            nameKey = NormalizeImportedName(fields(0))
            gender = NormalizeImportedText(fields(2)).ToUpperInvariant()
            If gender = "F" Then
                gender = "W"
            End If
            If Not String.IsNullOrWhiteSpace(nameKey) AndAlso (gender = "M" OrElse gender = "W") Then
                Return New GenderEntry With {
                    .NameKey = nameKey.ToUpperInvariant(),
                    .Gender = gender
                }
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Turns the byte order mark into nothing and non-breaking, narrow and figure spaces, tabs and
    ''' line breaks into plain spaces, then collapses each run of whitespace to one space and trims.
    ''' Nothing gives "".
    ''' </summary>
    Private Function NormalizeImportedText(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If

        Dim normalized = value.Replace(ChrW(&HFEFF), "").
                Replace(ChrW(&HA0), " ").
                Replace(ChrW(&H202F), " ").
                Replace(ChrW(&H2007), " ").
                Replace(ChrW(9), " ").
                Replace(ChrW(13), " ").
                Replace(ChrW(10), " ")

        Return Regex.Replace(normalized, "\s+", " ").Trim()
    End Function

    Private Function NormalizeImportedName(ByVal value As String) As String
        Dim nameValue = NormalizeImportedText(value)
        If String.IsNullOrWhiteSpace(nameValue) Then
            Return ""
        End If

        ' Only the first word is kept, so "Anna Maria" gives "Anna".
        Dim parts = nameValue.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If parts.Length = 0 Then
            Return ""
        End If

        Return parts(0).Trim()
    End Function

    ''' <summary>
    ''' Reads the file as UTF-8 and skips blank lines. A line starting with the
    ''' "vorname,anzahl,geschlecht" header gives the count layout, a line with a semicolon gives the
    ''' semicolon layout, and any other line is passed over. An empty file or one with neither falls
    ''' back to semicolon.
    ''' </summary>
    Private Function DetectGenderTargetFormat(ByVal targetFile As String) As String
        For Each line In File.ReadLines(targetFile, System.Text.Encoding.UTF8)
            If String.IsNullOrWhiteSpace(line) Then
                Continue For
            End If

            Dim normalized = line.Trim().ToLowerInvariant()
            If normalized.StartsWith("vorname,anzahl,geschlecht") Then
                Return "csv_count_gender"
            End If

            If line.Contains(";") Then
                Return "semicolon"
            End If
        Next

        Return "semicolon"
    End Function

    Private Function ToTitleCaseName(ByVal nameKey As String) As String
        If String.IsNullOrWhiteSpace(nameKey) Then
            Return ""
        End If

        ' ToTitleCase leaves all-capital words as they are, so the key is lowered first: "ANNA"
        ' becomes "anna", then "Anna".
        Dim lowerText = nameKey.Trim().ToLowerInvariant()
        Return CultureInfo.CurrentCulture.TextInfo.ToTitleCase(lowerText)
    End Function

End Module
