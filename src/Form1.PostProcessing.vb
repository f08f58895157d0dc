' Turns OCR text for one field into a value shaped by a format name, rates how far that value can
' be trusted, and picks the data rows to export. PostProcess collapses line breaks and whitespace
' with NormalizeText, repairs typical misreadings with FixCommonOcrErrors for every format except
' the empty ones, and cuts out the part that fits the format. For names it does not know, it falls
' back to a user rule from customFormats. EvaluateSmartOcrResult builds an integer score from OCR
' confidence, raw and processed text and a format check, and IsSmartOcrResultGoodEnough compares a
' score on that scale with per-format thresholds.
Option Strict On

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports PdfiumViewer
Imports Tesseract
Imports System.Collections.Generic
Imports Microsoft.Web.WebView2.Core
Imports System.Globalization
Imports System.Text.Json

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds signed signals to a base of confidence times 100, so the result can be negative or well
    ''' above 100. Example: date "12.03.2024" at confidence 0.8 gives 80 + 10 (length) + 90 (valid
    ''' date) = 180, with no artefact penalty.
    ''' </summary>
    Private Function EvaluateSmartOcrResult(formatName As String,
                                        rawText As String,
                                        processedText As String,
                                        confidence As Single) As Integer

        ' Confidence is clamped to 0..1 first, so 1.5 counts as 100 and -0.2 as 0.
        Dim score As Integer = CInt(Math.Max(0.0F, Math.Min(1.0F, confidence)) * 100.0F)

        Dim cleanedRaw As String = NormalizeText(rawText)
        Dim cleanedProcessed As String = NormalizeText(processedText)
        ' A null format name is scored as plain "text".
        Dim fmt As String = If(formatName, "text").Trim().ToLowerInvariant()

        ' -------------------------------------------------
        ' Grundlegende Positiv-/Negativsignale
        ' -------------------------------------------------

        If String.IsNullOrWhiteSpace(cleanedRaw) Then
            score -= 80
        End If

        If String.IsNullOrWhiteSpace(cleanedProcessed) Then
            score -= 30
        Else
            ' Length bonus is capped at 20, so "12345" earns 5 and any text of 20 or more
            ' characters earns 20.
            score += Math.Min(20, cleanedProcessed.Length)
        End If

        ' -------------------------------------------------
        ' Formatabhängige Validierung
        ' -------------------------------------------------

        Select Case fmt

            Case "date"
                Dim d As DateTime
                ' The regex enforces exactly two-two-four digits, and TryParseExact then rejects
                ' impossible dates such as "31.02.2024".
                If Regex.IsMatch(cleanedProcessed, "^\d{2}\.\d{2}\.\d{4}$") AndAlso
                   DateTime.TryParseExact(cleanedProcessed,
                                      "dd.MM.yyyy",
                                      System.Globalization.CultureInfo.InvariantCulture,
                                      System.Globalization.DateTimeStyles.None,
                                      d) Then
                    score += 90
                Else
                    score -= 25
                End If

            Case "zip_only"
                If Regex.IsMatch(cleanedProcessed, "^\d{5}$") Then
                    score += 90
                Else
                    score -= 25
                End If

            Case "zip"
                If Regex.IsMatch(cleanedProcessed, "^\d{5}\s+[A-Za-zÄÖÜäöüß\- ]+$") Then
                    score += 80
                Else
                    score -= 20
                End If

            Case "street"
                If Regex.IsMatch(cleanedProcessed, "^[A-Za-zÄÖÜäöüß\-\.\s]{3,}\s+\d+[a-zA-Z]?$") Then
                    score += 75
                Else
                    score -= 15
                End If

            Case "plate"
                ' Accepts a plate with or without spaces between its parts, so both forms
                ' PostProcess returns for "plate" ("B AB 123" and "BAB123") earn the bonus.
                If Regex.IsMatch(cleanedProcessed, "^[A-ZÄÖÜ]{1,3}\s*[A-Z]{1,2}\s*\d{1,4}$") Then
                    score += 90
                Else
                    score -= 25
                End If

            Case "plate_compact_with_space"
                If Regex.IsMatch(cleanedProcessed, "^[A-ZÄÖÜ]{1,3}[A-Z]{1,2}\s+\d{1,4}$") Then
                    score += 90
                Else
                    score -= 25
                End If

            Case "case"
                ' Anchored, so a case number with spaces, lower-case letters or more than 20
                ' characters fails.
                If Regex.IsMatch(cleanedProcessed, "^[A-Z0-9]{8,20}$") Then
                    score += 90
                Else
                    score -= 25
                End If

            Case "gender"
                If cleanedProcessed = "M" OrElse cleanedProcessed = "W" Then
                    score += 90
                Else
                    score -= 15
                End If

            Case "first_name", "last_name", "city_only", "text"
                If cleanedProcessed.Length >= 2 Then
                    score += 40
                Else
                    score -= 10
                End If

            ' The empty formats get +100 even when raw and processed text are blank. With blank
            ' input and confidence 0.5 the score is 50 - 80 - 30 + 100 = 40.
            Case "empty", "blank", "leer"
                ' leere Erkennung darf als Erfolg zählen
                score += 100

            Case Else
                If Not String.IsNullOrWhiteSpace(cleanedProcessed) Then
                    score += 45
                End If
        End Select

        ' -------------------------------------------------
        ' Typische OCR-Müllartefakte leicht abwerten
        ' -------------------------------------------------

        If Regex.IsMatch(cleanedRaw, "[^\w\s\-\./ÄÖÜäöüß]") Then
            score -= 10
        End If

        Return score
    End Function
    ''' <summary>
    ''' The eight strict formats need 120, or 100 with confidence of at least 0.45; every other
    ''' non-empty format needs 75, or three characters with confidence of at least 0.6. Example:
    ''' zip_only "12345" at confidence 0.3 scores 30 + 5 + 90 = 125 and passes. A mismatch at the
    ''' same confidence scores 10 and fails.
    ''' </summary>
    Private Function IsSmartOcrResultGoodEnough(formatName As String,
                                            processedText As String,
                                            confidence As Single,
                                            score As Integer) As Boolean

        Dim cleaned As String = NormalizeText(processedText)

        Dim fmt As String = If(formatName, "").Trim().ToLowerInvariant()

        ' Blank text fails before the format is checked, except for the empty formats, whose
        ' post-processing always gives blank text.
        If String.IsNullOrWhiteSpace(cleaned) AndAlso Not {"empty", "blank", "leer"}.Contains(fmt) Then
            Return False
        End If

        Select Case fmt
            Case "date", "zip_only", "zip", "street", "plate",
             "plate_compact_with_space", "case", "gender"

                Return score >= 120 OrElse (score >= 100 AndAlso confidence >= 0.45F)

            Case "empty", "blank", "leer"
                Return True

            Case Else
                Return score >= 75 OrElse (cleaned.Length >= 3 AndAlso confidence >= 0.6F)
        End Select
    End Function
    ''' <summary>
    ''' When a built-in case finds no match and does not return itself (zip, street, plate, case),
    ''' control falls through to the final return. The cleaned text is then handed back, so the
    ''' format check in EvaluateSmartOcrResult penalises it.
    ''' </summary>
    Private Function PostProcess(text As String, formatName As String) As String
        text = NormalizeText(text)
        Dim fmt As String = If(formatName, "text").Trim().ToLowerInvariant()

        Select Case fmt

            ' Only names in this list are built in. Any other name goes to the custom-format
            ' branch, so a custom definition reusing one of these names is never applied.
            Case "zip", "street", "plate", "case", "gender", "gender_guess", "first_name", "last_name", "date", "zip_only", "city_only", "empty", "blank", "leer", "plate_compact_with_space"

                Dim m As Match

                Select Case fmt
                    Case "zip"
                        text = FixCommonOcrErrors(text)
                        ' The match is not anchored, so surrounding words are dropped. The greedy
                        ' city part also takes trailing words: "PLZ 12345 Berlin Mitte" yields
                        ' "12345 Berlin Mitte".
                        m = Regex.Match(text, "\b\d{5}\s+[A-Za-zÄÖÜäöüß\- ]+")
                        If m.Success Then Return m.Value.Trim()

                    Case "street"
                        text = FixCommonOcrErrors(text)
                        m = Regex.Match(text, "[A-Za-zÄÖÜäöüß\-\.\s]{3,}\s+\d+[a-zA-Z]?")
                        If m.Success Then Return m.Value.Trim()

                    Case "plate"
                        ' Upper-casing comes before FixCommonOcrErrors so a lower-case "o7"
                        ' becomes "O7" and is then fixed to "07".
                        text = text.ToUpperInvariant()
                        text = FixCommonOcrErrors(text)
                        ' Example: "Kennzeichen: B-AB 123" becomes "KENNZEICHEN B AB 123" after
                        ' the colon and hyphen turn into spaces, and "B AB 123" once the label is
                        ' removed.
                        text = text.Replace(".", " ")
                        text = text.Replace(",", " ")
                        text = text.Replace("-", " ")
                        text = Regex.Replace(text, "\s+", " ").Trim()
                        text = text.Replace("KENNZEICHEN", "").Trim()

                        m = Regex.Match(text, "\b[A-ZÄÖÜ]{1,3}\s+[A-Z]{1,2}\s+\d{1,4}\b")
                        If m.Success Then Return Regex.Replace(m.Value, "\s+", " ").Trim()

                        ' Second try with all spaces removed. The plate is then returned without
                        ' spaces, which the "plate" score pattern also accepts.
                        m = Regex.Match(text.Replace(" ", ""), "\b[A-ZÄÖÜ]{1,3}[A-Z]{1,2}\d{1,4}\b")
                        If m.Success Then Return m.Value.Trim()

                    Case "case"
                        text = text.ToUpperInvariant()
                        text = FixCommonOcrErrors(text)
                        ' Spaces are removed before the labels are stripped, so "DER ANFRAGENDEN
                        ' STELLE" is matched as one joined word. The longest label goes first so
                        ' no leftover "DER" or "STELLE" sticks to the number. Example:
                        ' "Aktenzeichen: AB 123 456 78" becomes "AB12345678".
                        text = text.Replace(" ", "")
                        text = text.Replace("AKTENZEICHEN", "")
                        text = text.Replace("DERANFRAGENDENSTELLE", "")
                        text = text.Replace("ANFRAGENDENSTELLE", "")
                        text = text.Replace("ANFRAGENDEN", "")
                        ' With spaces gone, a run longer than 20 characters between non-word
                        ' characters does not match and falls through to the final return.
                        m = Regex.Match(text, "\b[A-Z0-9]{8,20}\b")
                        If m.Success Then Return m.Value.Trim()

                    Case "gender"
                        text = text.ToUpperInvariant()
                        text = FixCommonOcrErrors(text)
                        ' The single-letter checks come first, so "MÄNNLICH" and "WEIBLICH" are
                        ' already decided here. The full-word checks run only when both letters or
                        ' neither appear; with neither, the upper-cased text itself is returned
                        ' and scores as a mismatch.
                        If text.Contains("M") AndAlso Not text.Contains("W") Then Return "M"
                        If text.Contains("W") AndAlso Not text.Contains("M") Then Return "W"
                        If text.Contains("MAENNLICH") OrElse text.Contains("MÄNNLICH") Then Return "M"
                        If text.Contains("WEIBLICH") Then Return "W"
                        Return text.Trim()

                    Case "gender_guess"
                        text = FixCommonOcrErrors(text)
                        Return genderdetection.GuessGenderFromFirstName(text)

                    Case "first_name"
                        text = FixCommonOcrErrors(text)
                        ' Assumes "first name, then the rest" order: "Anna Maria Schmidt" gives
                        ' "Anna" here and "Maria Schmidt" for last_name. A single word gives an
                        ' empty last name, which IsSmartOcrResultGoodEnough rejects.
                        Dim fnParts = text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        If fnParts.Length > 0 Then Return fnParts(0)
                        Return ""

                    Case "last_name"
                        text = FixCommonOcrErrors(text)
                        Dim lnParts = text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        If lnParts.Length > 1 Then Return String.Join(" ", lnParts.Skip(1))
                        Return ""

                    Case "date"
                        text = FixCommonOcrErrors(text)
                        ' Runs after the O/0 and I/1 repairs, so "12.O7.2024" is found as
                        ' "12.07.2024". Without a match, the text is returned instead of blank so
                        ' scoring can penalise it.
                        m = Regex.Match(text, "\b\d{2}\.\d{2}\.\d{4}\b")
                        If m.Success Then Return m.Value.Trim()
                        Return text.Trim()

                    Case "zip_only"
                        text = FixCommonOcrErrors(text)
                        ' Word boundaries reject five digits inside a longer run, so "123456"
                        ' gives an empty result.
                        m = Regex.Match(text, "\b\d{5}\b")
                        If m.Success Then Return m.Value.Trim()
                        Return ""

                    Case "city_only"
                        text = FixCommonOcrErrors(text)
                        ' Everything after the first five-digit number up to the end is taken as
                        ' the city. Text without such a number is returned whole.
                        m = Regex.Match(text, "\b\d{5}\s+(.+)$")
                        If m.Success Then Return m.Groups(1).Value.Trim()
                        Return text.Trim()

                    Case "empty", "blank", "leer"
                        Return ""

                    Case "plate_compact_with_space"
                        text = text.ToUpperInvariant()
                        text = FixCommonOcrErrors(text)
                        text = text.Replace(".", " ")
                        text = text.Replace(",", " ")
                        text = text.Replace("-", " ")
                        text = Regex.Replace(text, "\s+", " ").Trim()
                        text = text.Replace("KENNZEICHEN", "").Trim()

                        ' Always returns letters joined, one space, then the digits. "B AB 123"
                        ' gives "BAB 123". For "BAB123", the greedy first group backtracks to "BA"
                        ' so the second group gets "B", again giving "BAB 123".
                        m = Regex.Match(text, "\b([A-ZÄÖÜ]{1,3})\s*([A-Z]{1,2})\s*(\d{1,4})\b")
                        If m.Success Then
                            Return m.Groups(1).Value & m.Groups(2).Value & " " & m.Groups(3).Value
                        End If

                        m = Regex.Match(text.Replace(" ", ""), "\b([A-ZÄÖÜ]{1,3})([A-Z]{1,2})(\d{1,4})\b")
                        If m.Success Then
                            Return m.Groups(1).Value & m.Groups(2).Value & " " & m.Groups(3).Value
                        End If

                        Return text.Trim()
                End Select

            Case Else
                text = FixCommonOcrErrors(text)

                ' Nothing from ApplyCustomFormat means no rule for this name, so the repaired text
                ' is returned as is.
                Dim custom = ApplyCustomFormat(text, fmt)

                If custom IsNot Nothing Then
                    Return custom
                End If

                Return text.Trim()

        End Select
        Return text.Trim()
    End Function

    ''' <summary>
    ''' Null and whitespace-only input both become "", so later steps never see Nothing.
    ''' </summary>
    Private Function NormalizeText(text As String) As String
        If String.IsNullOrWhiteSpace(text) Then
            Return ""
        End If

        text = text.Replace(vbCr, " ").Replace(vbLf, " ")
        text = Regex.Replace(text, "\s+", " ").Trim()
        Return text
    End Function

    ''' <summary>
    ''' Replacements apply to the whole string, not only to digit runs. Order matters: "|0.O8.2024"
    ''' becomes "I0.O8.2024", then "I0.08.2024", then "10.08.2024".
    ''' </summary>
    Private Function FixCommonOcrErrors(text As String) As String
        If String.IsNullOrWhiteSpace(text) Then Return ""

        ' Grundbereinigung
        text = text.Replace("|", "I")      ' | wird oft als I erkannt

        ' Anführungszeichen entfernen
        text = text.Replace("„", "")
        text = text.Replace("""", "")
        text = text.Replace("'", "")
        text = text.Replace("‚", "")
        text = text.Replace("`", "")

        ' Doppelpunkt zu Leerzeichen
        text = text.Replace(":", " ")
        text = text.Replace(";", " ")  ' Semikolon

        ' Typische OCR-Verwechselung O/0 bzw. I/1 korrigieren
        text = text.Replace("O7", "07")
        text = text.Replace("O8", "08")
        text = text.Replace("O9", "09")
        text = text.Replace("I0", "10")

        ' Whitespace normalisieren
        text = Regex.Replace(text, "\s+", " ").Trim()

        Return text
    End Function

    ''' <summary>
    ''' Returns Nothing when no name is given or customFormats has no entry for the trimmed,
    ''' lower-cased name. Otherwise it applies optional upper-casing, the mode and optional trimming
    ''' in that order. An unrecognised mode changes only case and whitespace.
    ''' </summary>
    Private Function ApplyCustomFormat(text As String, formatName As String) As String
        If String.IsNullOrWhiteSpace(formatName) Then
            Return Nothing
        End If

        Dim key As String = formatName.Trim().ToLowerInvariant()

        If Not customFormats.ContainsKey(key) Then
            Return Nothing
        End If

        Dim def As CustomFormatDefinition = customFormats(key)
        Dim work As String = text

        If def.ToUpper Then
            work = work.ToUpperInvariant()
        End If

        Select Case def.Mode.Trim().ToLowerInvariant()

            Case "regex_match"
                Dim m As Match = Regex.Match(work, def.Pattern)

                If m.Success Then
                    ' Keeps only the first match: pattern "\d+" on "ABC 123 45" gives "123".
                    work = m.Value
                ElseIf def.EmptyIfNoMatch Then
                    work = ""
                End If

            Case "regex_replace"
                ' The separate IsMatch check lets EmptyIfNoMatch blank the text, because
                ' Regex.Replace alone would return unchanged input. Replace then rewrites every
                ' occurrence, so pattern "\s" with an empty replacement turns "AB 12 3" into
                ' "AB123".
                If Regex.IsMatch(work, def.Pattern) Then
                    work = Regex.Replace(work, def.Pattern, def.Replacement)
                ElseIf def.EmptyIfNoMatch Then
                    work = ""
                End If

        End Select

        If def.Trim Then
            work = work.Trim()
        End If

        Return work
    End Function

    Private Function GetRowsForExport() As List(Of DataRow)
        Dim result As New List(Of DataRow)()

        ' Only selected rows bound to a DataRowView are taken, and the new-row placeholder is
        ' skipped, so an unbound grid yields no selection.
        If DataGridView1 IsNot Nothing AndAlso DataGridView1.SelectedRows.Count > 0 Then
            For Each gridRow As DataGridViewRow In DataGridView1.SelectedRows
                If gridRow.IsNewRow Then Continue For

                Dim rowView = TryCast(gridRow.DataBoundItem, DataRowView)
                If rowView IsNot Nothing Then
                    result.Add(rowView.Row)
                End If
            Next
        End If

        ' With no usable selection, all rows of resultsTable are exported; without a table, none.
        If result.Count > 0 OrElse resultsTable Is Nothing Then
            Return result
        End If

        Return resultsTable.Rows.Cast(Of DataRow)().ToList()
    End Function

End Class
