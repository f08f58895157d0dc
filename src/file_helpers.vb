' Loads image files or single PDF pages as bitmaps, keeps crop rectangles inside a bitmap, cleans
' file names and lookup keys, and parses delimited text files. LoadImage and GetPdfPageCountSafe
' catch every exception and return Nothing or 0 instead. GetCropBitmap depends on
' MakeSafeRectangle so that Clone always receives an in-bounds rectangle. LoadDelimitedLookupFile
' keeps parsed rows in a module-level cache, while ReadDelimitedFile parses the file again on
' every call.
Imports System.Drawing
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions
Imports Tesseract
Imports PdfiumViewer

Module file_helpers
    ''' <summary>
    ''' Keys ignore case and entries are never removed, so a file edited after its first load is not
    ''' re-read, and callers share and can modify the cached list instance.
    ''' </summary>
    Private lookupCsvCache As New Dictionary(Of String, List(Of Dictionary(Of String, String)))(StringComparer.OrdinalIgnoreCase)

    Public Function LoadImage(curPath As String) As Bitmap
        Return LoadImage(curPath, 0)
    End Function

    ''' <summary>
    ''' The page index is clamped, so index 7 on a 3-page PDF renders page 2 and a negative index
    ''' renders page 0. The result is copied into a new Bitmap so it outlives the disposed source
    ''' image and the file it came from.
    ''' </summary>
    Public Function LoadImage(curPath As String, pdfPageIndex As Integer) As Bitmap
        Dim ext = Path.GetExtension(curPath).ToLowerInvariant()

        Try
            If ext = ".pdf" Then
                Using pdf = PdfDocument.Load(curPath)
                    If pdf Is Nothing OrElse pdf.PageCount <= 0 Then Return Nothing
                    Dim pageIndex = Math.Max(0, Math.Min(pdfPageIndex, pdf.PageCount - 1))
                    ' 300 DPI
                    Using img As Image = pdf.Render(pageIndex, 2480, 3508, 300, 300, PdfRenderFlags.ForPrinting)
                        Return New Bitmap(img)
                    End Using
                End Using
            Else
                Using img As Image = Image.FromFile(curPath)
                    Return New Bitmap(img)
                End Using
            End If
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Missing files, non-PDF files and load failures all return 0, so 0 does not tell them apart.
    ''' </summary>
    Public Function GetPdfPageCountSafe(filePath As String) As Integer
        Try
            If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then Return 0
            If Path.GetExtension(filePath).ToLowerInvariant() <> ".pdf" Then Return 0

            Using pdf = PdfDocument.Load(filePath)
                If pdf Is Nothing Then Return 0
                Return Math.Max(0, pdf.PageCount)
            End Using
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' For example, (-5, 90, 50, 50) in a 100x100 image becomes (0, 90, 50, 10). A start of 150
    ''' becomes 99 with width 1. A negative X is shifted without shrinking the width.
    ''' </summary>
    Public Function MakeSafeRectangle(rect As Rectangle, maxWidth As Integer, maxHeight As Integer) As Rectangle
        Dim x = Math.Max(0, rect.X)
        Dim y = Math.Max(0, rect.Y)
        Dim w = rect.Width
        Dim h = rect.Height

        ' Falls Startpunkt außerhalb des Bildes liegt
        If x >= maxWidth Then x = maxWidth - 1
        If y >= maxHeight Then y = maxHeight - 1

        ' Falls Breite/Höhe das Bild sprengen, auf verfügbaren Platz reduzieren
        If x + w > maxWidth Then w = maxWidth - x
        If y + h > maxHeight Then h = maxHeight - y

        ' Sicherstellen, dass Mindestgröße vorhanden ist
        If w < 1 Then w = 1
        If h < 1 Then h = 1

        Return New Rectangle(x, y, w, h)
    End Function

    ''' <summary>
    ''' Bitmap.Clone throws for rectangles outside the source, so the rectangle is clamped first and
    ''' is at least 1x1.
    ''' </summary>
    Public Function GetCropBitmap(source As Bitmap, rect As Rectangle) As Bitmap
        Dim safeRect = MakeSafeRectangle(rect, source.Width, source.Height)
        Return source.Clone(safeRect, source.PixelFormat)
    End Function

    ''' <summary>
    ''' "my file?.pdf" becomes "my_file_.pdf". Leading and trailing underscores are trimmed, so
    ''' input made only of invalid characters yields an empty string.
    ''' </summary>
    Public Function SanitizeFileName(input As String) As String
        If String.IsNullOrWhiteSpace(input) Then Return "leer"

        Dim result = input
        For Each c In Path.GetInvalidFileNameChars()
            result = result.Replace(c, "_"c)
        Next

        result = Regex.Replace(result, "\s+", "_")
        Return result.Trim("_"c)
    End Function

    ''' <summary>
    ''' "ab-12 / c.d" becomes "AB12CD". Only hyphens, spaces, dots, underscores and slashes are
    ''' removed.
    ''' </summary>
    Public Function NormalizeLookupKey(input As String) As String
        If String.IsNullOrWhiteSpace(input) Then Return ""
        Return input.ToUpperInvariant().Trim() _
            .Replace("-", "") _
            .Replace(" ", "") _
            .Replace(".", "") _
            .Replace("_", "") _
            .Replace("/", "")
    End Function

    Public Function LoadDelimitedLookupFile(filePath As String, separator As String, hasHeader As Boolean) As List(Of Dictionary(Of String, String))
        ' The cache lookup runs before the existence check, so a missing file is remembered as an
        ' empty list.
        Dim cacheKey = filePath & "|" & separator & "|" & hasHeader.ToString()
        If lookupCsvCache.ContainsKey(cacheKey) Then Return lookupCsvCache(cacheKey)

        Dim result As New List(Of Dictionary(Of String, String))

        If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then
            lookupCsvCache(cacheKey) = result
            Return result
        End If

        ' Only the first character of the separator is used. Comma is the default.
        Dim effectiveSep As Char = If(String.IsNullOrWhiteSpace(separator), ","c, separator(0))

        Using parser = New Microsoft.VisualBasic.FileIO.TextFieldParser(filePath, System.Text.Encoding.UTF8)
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            parser.SetDelimiters(effectiveSep.ToString())
            parser.HasFieldsEnclosedInQuotes = True
            parser.TrimWhiteSpace = True

            Dim headers As String() = Nothing
            Dim rowIndex = 0

            While Not parser.EndOfData
                Dim fields = parser.ReadFields()
                If fields Is Nothing Then Continue While

                ' When hasHeader is set, the first record provides the column names and is not
                ' added as a row.
                If rowIndex = 0 AndAlso hasHeader Then
                    headers = fields.Select(Function(h) If(h, "").Trim()).ToArray()
                    rowIndex += 1
                    Continue While
                End If

                ' Without a header, names Column1, Column2 and so on come from the first data
                ' row's width. Extra fields in wider later rows are dropped.
                If headers Is Nothing Then
                    headers = Enumerable.Range(0, fields.Length).Select(Function(i) "Column" & (i + 1).ToString()).ToArray()
                End If

                Dim row As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                ' Shorter rows get fewer keys, and a repeated header name keeps the value of its
                ' last column.
                For j = 0 To Math.Min(headers.Length, fields.Length) - 1
                    row(headers(j)) = If(fields(j), "").Trim()
                Next

                result.Add(row)
                rowIndex += 1
            End While
        End Using

        lookupCsvCache(cacheKey) = result
        Return result
    End Function

    ''' <summary>
    ''' Reads any delimited text file into a list of string arrays (one array = one row).
    ''' Properly handles quoted fields that contain the delimiter character.
    ''' </summary>
    Public Function ReadDelimitedFile(filePath As String, separator As String, hasHeader As Boolean,
                                      encodingName As String) As List(Of String())
        Dim result As New List(Of String())
        If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then Return result

        Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
        If Not String.IsNullOrWhiteSpace(encodingName) Then
            ' An unknown encoding name falls back to UTF-8 without an error.
            Try : enc = System.Text.Encoding.GetEncoding(encodingName) : Catch : End Try
        End If

        Using parser = New Microsoft.VisualBasic.FileIO.TextFieldParser(filePath, enc)
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            ' The whole separator string is the delimiter, with semicolon as the default. Unlike
            ' the lookup loader, whitespace is left untrimmed.
            parser.SetDelimiters(If(String.IsNullOrWhiteSpace(separator), ";", separator))
            parser.HasFieldsEnclosedInQuotes = True
            parser.TrimWhiteSpace = False
            While Not parser.EndOfData
                Dim fields = parser.ReadFields()
                If fields IsNot Nothing Then result.Add(fields)
            End While
        End Using
        Return result
    End Function
End Module
