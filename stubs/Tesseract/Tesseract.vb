' Stand-in for the Tesseract .NET wrapper, which no package registry serves here. Only the members
' that the program calls are present; the OCR itself is done by the tesseract command
' (Debian packages tesseract-ocr and tesseract-ocr-deu).
Imports System.Globalization
Imports System.Text

Namespace Tesseract

    Public Enum EngineMode
        [Default] = 3
    End Enum

    ''' <summary>The values are tesseract's own --psm numbers.</summary>
    Public Enum PageSegMode
        SingleBlock = 6
        SingleLine = 7
        SingleWord = 8
    End Enum

    ''' <summary>An image handed to the engine: a temporary PNG that is deleted on Dispose.</summary>
    Public Class Pix
        Implements IDisposable

        Friend ReadOnly FilePath As String

        Friend Sub New(filePath As String)
            Me.FilePath = filePath
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If File.Exists(FilePath) Then File.Delete(FilePath)
        End Sub
    End Class

    Public NotInheritable Class PixConverter
        Public Shared Function ToPix(image As Bitmap) As Pix
            Dim filePath = Path.Combine(Path.GetTempPath(), "ocr_" & Guid.NewGuid().ToString("N") & ".png")
            image.Save(filePath, Imaging.ImageFormat.Png)
            Return New Pix(filePath)
        End Function
    End Class

    Public Class TesseractEngine
        Implements IDisposable

        Private ReadOnly dataPath As String
        Private ReadOnly language As String
        Private ReadOnly variables As New Dictionary(Of String, String)

        Public Sub New(dataPath As String, language As String, engineMode As EngineMode)
            ' The wrapper takes Windows paths too, so backslashes become this system's separator.
            Me.dataPath = dataPath.Replace("\"c, Path.DirectorySeparatorChar)
            Me.language = language
        End Sub

        Public Function SetVariable(name As String, value As String) As Boolean
            variables(name) = value
            Return True
        End Function

        ''' <summary>Runs tesseract once, writing the plain text and the word table (tsv).</summary>
        Public Function Process(image As Pix, mode As PageSegMode) As Page
            Dim outBase = image.FilePath & ".out"
            Dim args As New List(Of String) From {image.FilePath, outBase, "--tessdata-dir", dataPath, "-l", language, "--psm", CInt(mode).ToString()}
            For Each kvp In variables
                args.Add("-c")
                args.Add(kvp.Key & "=" & kvp.Value)
            Next
            ' Set as variables, not as config names, which only a data folder with configs/ knows.
            args.AddRange({"-c", "tessedit_create_txt=1", "-c", "tessedit_create_tsv=1"})

            Try
                RunTool("tesseract", args)
                Return New Page(File.ReadAllText(outBase & ".txt", Encoding.UTF8),
                                MeanWordConfidence(File.ReadAllLines(outBase & ".tsv", Encoding.UTF8)))
            Finally
                If File.Exists(outBase & ".txt") Then File.Delete(outBase & ".txt")
                If File.Exists(outBase & ".tsv") Then File.Delete(outBase & ".tsv")
            End Try
        End Function

        ''' <summary>Mean of the word rows (level 5) with text, scaled from 0..100 to 0..1.</summary>
        Private Shared Function MeanWordConfidence(tsvLines As String()) As Single
            Dim confidences As New List(Of Double)
            For Each line In tsvLines.Skip(1)
                Dim cols = line.Split(ControlChars.Tab)
                If cols.Length < 12 OrElse cols(0) <> "5" OrElse String.IsNullOrWhiteSpace(cols(11)) Then Continue For
                Dim conf As Double
                If Double.TryParse(cols(10), NumberStyles.Float, CultureInfo.InvariantCulture, conf) AndAlso conf >= 0 Then
                    confidences.Add(conf)
                End If
            Next
            If confidences.Count = 0 Then Return 0.0F
            Return CSng(confidences.Average() / 100.0)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Page
        Implements IDisposable

        Private ReadOnly text As String
        Private ReadOnly meanConfidence As Single

        Friend Sub New(text As String, meanConfidence As Single)
            Me.text = text
            Me.meanConfidence = meanConfidence
        End Sub

        Public Function GetText() As String
            Return text
        End Function

        Public Function GetMeanConfidence() As Single
            Return meanConfidence
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
