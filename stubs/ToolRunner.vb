' Shared by the stand-ins: runs a command-line tool of this machine and returns what it printed.
Friend Module ToolRunner

    ''' <summary>Throws with the tool's error text when it exits with a code other than 0.</summary>
    Friend Function RunTool(fileName As String, args As IEnumerable(Of String)) As String
        Dim psi As New ProcessStartInfo(fileName, String.Join(" ", args.Select(Function(a) """" & a.Replace("""", "\""") & """"))) With {
            .UseShellExecute = False,
            .RedirectStandardOutput = True,
            .RedirectStandardError = True,
            .CreateNoWindow = True
        }
        Using proc = Process.Start(psi)
            Dim errTask = proc.StandardError.ReadToEndAsync()
            Dim output = proc.StandardOutput.ReadToEnd()
            proc.WaitForExit()
            If proc.ExitCode <> 0 Then Throw New InvalidOperationException(fileName & ": " & errTask.Result.Trim())
            Return output
        End Using
    End Function

End Module
