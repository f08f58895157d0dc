''' <summary>
''' Reads single metadata values from image and PDF files by key and returns an empty string for a
''' missing file, a wrong extension, an unknown key or any error. Images are opened with
''' System.Drawing, and EXIF text is read through GetExifString. PDFs are read as text and searched
''' with ExtractPdfValue and CountOccurrences.
''' </summary>
Module MetadataHelper

    Public Function GetImageMetadataValue(key As String, filePath As String) As String
        Try
            If Not IO.File.Exists(filePath) Then Return ""
            Dim ext = IO.Path.GetExtension(filePath).ToLower()
            ' The extension is compared in lower case, so ".JPG" passes. Any other format returns
            ' "" without the file being opened.
            If ext <> ".jpg" AndAlso ext <> ".jpeg" AndAlso ext <> ".png" AndAlso ext <> ".bmp" Then Return ""
            ' FromFile keeps the file open until the image is disposed, and the Using block
            ' disposes it on every exit path.
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(filePath)
                ' Keys are case-insensitive. An unknown key falls out of the Select and reaches
                ' the final Return "", and a Nothing key throws here and is swallowed by the empty
                ' Catch.
                Select Case key.ToLower()
                    Case "image_width" : Return img.Width.ToString()
                    Case "image_height" : Return img.Height.ToString()
                    Case "exif_date_taken" : Return GetExifString(img, &H9003)
                    Case "exif_camera_maker" : Return GetExifString(img, &H10F)
                    Case "exif_camera_model" : Return GetExifString(img, &H110)
                End Select
            End Using
        Catch : End Try
        Return ""
    End Function

    Private Function GetExifString(img As System.Drawing.Image, id As Integer) As String
        Try
            Dim prop = img.GetPropertyItem(id)
            ' Decodes the tag's bytes as ASCII and trims NUL characters from both ends. A tag the
            ' image lacks throws and yields "".
            Return System.Text.Encoding.ASCII.GetString(prop.Value).Trim(Chr(0))
        Catch
            Return ""
        End Try
    End Function

    Public Function GetPdfMetadataValue(key As String, filePath As String) As String
        Try
            If Not IO.File.Exists(filePath) Then Return ""
            If IO.Path.GetExtension(filePath).ToLower() <> ".pdf" Then Return ""
            Dim content As String = ""
            Try
                ' The whole file is decoded as text, so a value is found only where it appears as
                ' readable text in the file's bytes.
                content = IO.File.ReadAllText(filePath)
            Catch
                Return ""
            End Try

            ' For the page count, take a file with three "/Type /Page" objects and one "/Type
            ' /Pages" node. The first string matches four times because it is a prefix of the
            ' second, giving 4 - 1 = 3.
            Select Case key.ToLower()
                Case "pdf_title" : Return ExtractPdfValue(content, "/Title")
                Case "pdf_author" : Return ExtractPdfValue(content, "/Author")
                Case "pdf_subject" : Return ExtractPdfValue(content, "/Subject")
                Case "pdf_keywords" : Return ExtractPdfValue(content, "/Keywords")
                ' This counts literal occurrences of the string rather than parsing the page tree;
                ' the page tree nodes ("/Type /Pages") are taken off again.
                Case "pdf_page_count" : Return (CountOccurrences(content, "/Type /Page") - CountOccurrences(content, "/Type /Pages")).ToString()
            End Select
        Catch : End Try
        Return ""
    End Function

    Private Function ExtractPdfValue(content As String, key As String) As String
        Try
            ' Takes the first occurrence of the key and the first parenthesised text after it, so
            ' "/Title (Report)" gives "Report". If no "(" follows the key, startBracket is -1, the
            ' check fails and "" is returned.
            Dim idx = content.IndexOf(key)
            If idx < 0 Then Return ""
            Dim startBracket = content.IndexOf("(", idx)
            Dim endBracket = content.IndexOf(")", startBracket + 1)
            If startBracket >= 0 AndAlso endBracket > startBracket Then
                Return content.Substring(startBracket + 1, endBracket - startBracket - 1)
            End If
        Catch : End Try
        Return ""
    End Function

    Private Function CountOccurrences(text As String, value As String) As Integer
        Dim count = 0
        Dim idx = 0
        While True
            ' Each search resumes after the end of the previous match, so matches never overlap:
            ' "aaaa" contains "aa" twice.
            idx = text.IndexOf(value, idx)
            If idx = -1 Then Exit While
            count += 1
            idx += value.Length
        End While
        Return count
    End Function

End Module
