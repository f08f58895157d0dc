''' <summary>
''' Asks the user for a folder, first through FolderPicker.ShowDialog and then, if that returns
''' nothing or throws, through the WinForms FolderBrowserDialog. It returns the chosen path, or an
''' empty string if both dialogs are cancelled.
''' </summary>
Module Module_gui_common_tools


    Public Function BrowseForFolderSmart(initialPath As String, owner As IWin32Window) As String

        ' Versuche den modernen Vista-Dialog zu verwenden
        Try
            Dim Auswahl As String = FolderPicker.ShowDialog(owner, initialPath)
            ' A blank result, including a cancel, falls through to the code below, so the classic
            ' dialog opens next.
            If Not String.IsNullOrWhiteSpace(Auswahl) Then
                Return Auswahl
            End If
        Catch ex As Runtime.InteropServices.COMException
            ' Ignorieren, falls der Vista-Dialog nicht verfügbar ist
        Catch ex As Exception
            ' Ignorieren
        End Try

        ' Fallback: Klassischer WinForms-Dialog
        Using dialog As New FolderBrowserDialog
            dialog.Description = "Verzeichnis auswählen"
            ' Only an existing folder is preselected; otherwise the dialog opens at its own
            ' default location.
            If Not String.IsNullOrWhiteSpace(initialPath) AndAlso IO.Directory.Exists(initialPath) Then
                dialog.SelectedPath = initialPath
            End If

            If dialog.ShowDialog(owner) = DialogResult.OK Then
                Return dialog.SelectedPath
            End If
        End Using

        Return ""
    End Function

End Module
