' Stand-in for PdfiumViewer, which no package registry serves here. Only the members that the
' program calls are present; pdfinfo and pdftoppm (Debian package poppler-utils) do the work.
Imports System.Text.RegularExpressions

Namespace PdfiumViewer

    Public Enum PdfRenderFlags
        ForPrinting = &H800
    End Enum

    Public Class PdfDocument
        Implements IDisposable

        Private ReadOnly filePath As String

        Public ReadOnly Property PageCount As Integer

        Private Sub New(filePath As String, pageCount As Integer)
            Me.filePath = filePath
            Me.PageCount = pageCount
        End Sub

        ''' <summary>Throws when the file is missing or pdfinfo does not read it as a PDF.</summary>
        Public Shared Function Load(path As String) As PdfDocument
            If Not File.Exists(path) Then Throw New FileNotFoundException("PDF nicht gefunden", path)
            Dim info = RunTool("pdfinfo", {path})
            Dim m = Regex.Match(info, "^Pages:\s+(\d+)", RegexOptions.Multiline)
            If Not m.Success Then Throw New InvalidDataException("Keine Seitenzahl gefunden: " & path)
            Return New PdfDocument(path, Integer.Parse(m.Groups(1).Value))
        End Function

        ''' <summary>Renders one zero-based page to a bitmap of exactly width x height pixels.</summary>
        Public Function Render(page As Integer, width As Integer, height As Integer, dpiX As Single, dpiY As Single, flags As PdfRenderFlags) As Image
            If page < 0 OrElse page >= PageCount Then Throw New ArgumentOutOfRangeException(NameOf(page))
            Dim outBase = Path.Combine(Path.GetTempPath(), "pdfpage_" & Guid.NewGuid().ToString("N"))
            Try
                Dim pageNo = (page + 1).ToString()
                RunTool("pdftoppm", {"-f", pageNo, "-l", pageNo, "-singlefile", "-png",
                                     "-rx", CInt(dpiX).ToString(), "-ry", CInt(dpiY).ToString(),
                                     "-scale-to-x", width.ToString(), "-scale-to-y", height.ToString(),
                                     filePath, outBase})
                Dim result As Bitmap
                Using img = Image.FromFile(outBase & ".png")
                    result = New Bitmap(img)
                End Using
                result.SetResolution(dpiX, dpiY)
                Return result
            Finally
                If File.Exists(outBase & ".png") Then File.Delete(outBase & ".png")
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
