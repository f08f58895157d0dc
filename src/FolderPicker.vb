Imports System.Runtime.InteropServices

''' <summary>
''' Shows the Windows folder picker and returns the chosen folder's path, or "" when the dialog is
''' cancelled or fails.
''' </summary>
Public Class FolderPicker

    ''' <summary>
    ''' Flags lets the members be combined with Or into one option mask; the values are Windows
    ''' FILEOPENDIALOGOPTIONS bits, and only the three used here are declared.
    ''' </summary>
    <Flags>
    Private Enum FOS As UInteger
        PICKFOLDERS = &H20
        FORCEFILESYSTEM = &H40
        PATHMUSTEXIST = &H800
    End Enum

    ''' <summary>
    ''' COM calls are bound by declaration order, so the methods here and in IFileDialog must keep
    ''' their positions; the parameterless ones only hold slots and are never called.
    ''' </summary>
    <ComImport, Guid("43826d1e-e718-42ee-bc55-a1e261c37bfe"),
     InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Private Interface IShellItem
        Sub BindToHandler()
        Sub GetParent()
        Sub GetDisplayName(ByVal sigdnName As SIGDN,
                           <MarshalAs(UnmanagedType.LPWStr)> ByRef ppszName As String)
        Sub GetAttributes()
        Sub Compare()
    End Interface

    ''' <summary>
    ''' Show is declared first because IFileDialog inherits it from IModalWindow, whose method comes
    ''' ahead of the IFileDialog methods.
    ''' </summary>
    <ComImport, Guid("42f85136-db7e-439c-85f1-e4075d135fc8"),
     InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Private Interface IFileDialog
        Sub Show(ByVal hwndOwner As IntPtr)
        Sub SetFileTypes()
        Sub SetFileTypeIndex()
        Sub GetFileTypeIndex()
        Sub Advise()
        Sub Unadvise()
        Sub SetOptions(ByVal options As FOS)
        Sub GetOptions(ByRef options As FOS)
        Sub SetDefaultFolder(ByVal psi As IShellItem)
        Sub SetFolder(ByVal psi As IShellItem)
        Sub GetFolder(ByRef psi As IShellItem)
        Sub GetCurrentSelection()
        Sub SetFileName()
        Sub GetFileName()
        Sub SetTitle(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszTitle As String)
        Sub SetOkButtonLabel()
        Sub SetFileNameLabel()
        Sub GetResult(ByRef psi As IShellItem)
        Sub AddPlace()
        Sub SetDefaultExtension()
        Sub Close()
        Sub SetClientGuid()
        Sub ClearClientData()
        Sub SetFilter()
    End Interface

    ''' <summary>
    ''' A ComImport class with a Guid stands for a COM coclass: New creates the native object, and
    ''' the CType cast in ShowDialog asks it for IFileDialog.
    ''' </summary>
    <ComImport, Guid("DC1C5A9C-E88A-4dde-A5A1-60F82A20AEF7")>
    Private Class FileOpenDialog
    End Class

    Private Enum SIGDN As UInteger
        ''' <summary>
        ''' Makes GetDisplayName return the item's full file-system path rather than a display
        ''' label.
        ''' </summary>
        FILESYSPATH = &H80058000UI
    End Enum

    Public Shared Function ShowDialog(ByVal owner As IWin32Window,
                                       Optional ByVal initialPath As String = "") As String
        Dim durchsuche_Ordner_Dialog As IFileDialog = CType(New FileOpenDialog(), IFileDialog)

        Dim optionen_shell_dialog As FOS
        ' Read the current options first so the dialog's own defaults are kept and the folder
        ' flags are only added.
        durchsuche_Ordner_Dialog.GetOptions(optionen_shell_dialog)
        ' The Or only adds bits, so options already set stay set: with default mask D the result
        ' is D Or &H860, since &H20 + &H40 + &H800 = &H860.
        durchsuche_Ordner_Dialog.SetOptions(optionen_shell_dialog Or FOS.PICKFOLDERS Or FOS.FORCEFILESYSTEM Or FOS.PATHMUSTEXIST)
        durchsuche_Ordner_Dialog.SetTitle("Quellverzeichnis auswählen")

        ' A blank or nonexistent start path is skipped, leaving the dialog's default location.
        If Not String.IsNullOrWhiteSpace(initialPath) AndAlso System.IO.Directory.Exists(initialPath) Then
            Dim s_start As IShellItem = Nothing
            ' With PreserveSig:=False a failing HRESULT is raised as an exception here rather than
            ' leaving s_start as Nothing.
            Call SHCreateItemFromParsingName(initialPath, IntPtr.Zero, GetType(IShellItem).GUID, s_start)
            durchsuche_Ordner_Dialog.SetFolder(s_start)
        End If

        Try
            ' Cancelling surfaces as a COM exception, as does a null owner, so both end here as
            ' "".
            durchsuche_Ordner_Dialog.Show(owner.Handle)
        Catch
            Return ""
        End Try

        Dim s_result As IShellItem = Nothing
        ' Reached only when Show returned without throwing, meaning a folder was confirmed.
        durchsuche_Ordner_Dialog.GetResult(s_result)

        Dim pfad As String = Nothing
        ' The native wide string is marshalled into pfad, which becomes the function's result.
        s_result.GetDisplayName(SIGDN.FILESYSPATH, pfad)

        Return pfad
    End Function

    ''' <summary>
    ''' riid is marshalled as LPStruct so the native call receives a pointer to the GUID, which is
    ''' the form the API takes.
    ''' </summary>
    <DllImport("shell32.dll", CharSet:=CharSet.Unicode, PreserveSig:=False)>
    Private Shared Sub SHCreateItemFromParsingName(
        ByVal pszPath As String,
        ByVal pbc As IntPtr,
        <MarshalAs(UnmanagedType.LPStruct)> ByVal riid As Guid,
        <MarshalAs(UnmanagedType.Interface)> ByRef ppv As IShellItem)
    End Sub

End Class
