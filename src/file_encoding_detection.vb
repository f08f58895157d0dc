' Picks a text encoding from a file's first bytes: a UTF-8 or UTF-16 byte order mark gives that
' encoding, and anything else is read as UTF-8 without a mark.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text

Module file_encoding_detection

    Public Function DetectTextEncoding(ByVal filePath As String) As Encoding
        ' A file shorter than four bytes fills only part of the buffer; an empty file matches no
        ' mark.
        Dim bytes = New Byte(3) {}
        Using fs = New FileStream(filePath, FileMode.Open, FileAccess.Read)
            fs.Read(bytes, 0, Math.Min(4, CInt(fs.Length)))
        End Using

        If bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF Then
            ' Keeping the mark flag means text written back with this encoding keeps its byte
            ' order mark.
            Return New UTF8Encoding(True)
        ElseIf bytes(0) = &HFF AndAlso bytes(1) = &HFE Then
            Return Encoding.Unicode
        ElseIf bytes(0) = &HFE AndAlso bytes(1) = &HFF Then
            Return Encoding.BigEndianUnicode
        Else
            Return New UTF8Encoding(False)
        End If
    End Function

End Module
