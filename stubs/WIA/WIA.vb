' Plain stand-in for the WIA automation library (a COM scanner interface, which does not exist
' here). It offers one scanner when the environment variable WIA_STANDIN_FOLDER names a folder of
' page images, and none otherwise; each transfer hands out the folder's next image, in name order,
' as JPEG. Only the members that the program calls are present.
Imports System.Collections

Namespace WIA

    ''' <summary>
    ''' Unlike a real scanner, a refused transfer here surfaces as InvalidOperationException, where
    ''' WIA raises a COMException.
    ''' </summary>
    Public Enum WiaDeviceType
        ScannerDeviceType = 1
    End Enum

    Public NotInheritable Class FormatID
        Public Const wiaFormatJPEG As String = "{B96B3CAE-0728-11D3-9D7B-0000F81EF32E}"
    End Class

    Public Class DeviceManager
        Public ReadOnly Property DeviceInfos As New DeviceInfos()
    End Class

    Public Class DeviceInfos
        Implements IEnumerable

        Private ReadOnly infos As New List(Of DeviceInfo)

        Public Sub New()
            Dim folder = Environment.GetEnvironmentVariable("WIA_STANDIN_FOLDER")
            If Not String.IsNullOrWhiteSpace(folder) AndAlso Directory.Exists(folder) Then
                infos.Add(New DeviceInfo(folder))
            End If
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return infos.GetEnumerator()
        End Function
    End Class

    Public Class DeviceInfo
        Private ReadOnly folder As String

        Friend Sub New(folder As String)
            Me.folder = folder
            Properties = New Properties({New [Property](7, "Name", "Stand-in-Scanner (" & Path.GetFileName(folder.TrimEnd(Path.DirectorySeparatorChar)) & ")")})
        End Sub

        Public ReadOnly Property DeviceID As String
            Get
                Return "standin:" & folder
            End Get
        End Property

        Public ReadOnly Property Type As WiaDeviceType = WiaDeviceType.ScannerDeviceType
        Public ReadOnly Property Properties As Properties

        Public Function Connect() As Device
            Return New Device(folder)
        End Function
    End Class

    Public Class Device
        Private Const DOCUMENT_HANDLING_STATUS As Integer = 3087
        Private Const DOCUMENT_HANDLING_SELECT As Integer = 3088
        Private Const FEED_READY As Integer = &H1

        Private ReadOnly pages As Queue(Of String)

        Friend Sub New(folder As String)
            pages = New Queue(Of String)(Directory.GetFiles(folder).
                Where(Function(f) {".jpg", ".jpeg", ".png", ".bmp", ".tif", ".tiff"}.Contains(Path.GetExtension(f).ToLowerInvariant())).
                OrderBy(Function(f) f, StringComparer.Ordinal))
            Properties = New Properties({New [Property](DOCUMENT_HANDLING_SELECT, "Document Handling Select", 1),
                                         New [Property](DOCUMENT_HANDLING_STATUS, "Document Handling Status", New Func(Of Object)(Function() If(pages.Count > 0, FEED_READY, 0)))})
            Items = New Items(New Item(Me))
        End Sub

        Public ReadOnly Property Properties As Properties
        Public ReadOnly Property Items As Items

        ''' <summary>Throws as a scanner does when a transfer finds no paper.</summary>
        Friend Function NextPage() As String
            If pages.Count = 0 Then Throw New InvalidOperationException("Kein Papier im Scanner.")
            Return pages.Dequeue()
        End Function
    End Class

    Public Class Items
        Private ReadOnly entries As Item()

        Friend Sub New(ParamArray entries As Item())
            Me.entries = entries
        End Sub

        ''' <summary>One-based, as in WIA.</summary>
        Default Public ReadOnly Property Item(index As Integer) As Item
            Get
                Return entries(index - 1)
            End Get
        End Property
    End Class

    Public Class Item
        Private ReadOnly owner As Device

        Friend Sub New(owner As Device)
            Me.owner = owner
            Properties = New Properties({New [Property](6146, "Current Intent", 0),
                                         New [Property](6147, "Horizontal Resolution", 150),
                                         New [Property](6148, "Vertical Resolution", 150)})
        End Sub

        Public ReadOnly Property Properties As Properties

        Public Function Transfer(formatId As String) As Object
            ' Only the JPEG format id is accepted here, while WIA also transfers in other format
            ' ids such as BMP or PNG.
            If formatId <> Global.WIA.FormatID.wiaFormatJPEG Then Throw New NotSupportedException(formatId)
            Using img = Image.FromFile(owner.NextPage())
                ' Unlike a scanner, which scans at the set resolution, the stub keeps the image
                ' file's pixel size and only stamps these DPI values on it.
                Dim dpi = CSng(CInt(Properties(6147).Value))
                Dim page As New Bitmap(img)
                page.SetResolution(dpi, CSng(CInt(Properties(6148).Value)))
                Return New ImageFile(page)
            End Using
        End Function
    End Class

    Public Class ImageFile
        Private ReadOnly page As Bitmap

        Friend Sub New(page As Bitmap)
            Me.page = page
        End Sub

        ''' <summary>Like WIA, refuses to overwrite an existing file.</summary>
        Public Sub SaveFile(fileName As String)
            If File.Exists(fileName) Then Throw New IOException("Datei existiert bereits: " & fileName)
            page.Save(fileName, Imaging.ImageFormat.Jpeg)
        End Sub
    End Class

    Public Class Properties
        Implements IEnumerable

        Private ReadOnly entries As [Property]()

        Friend Sub New(entries As [Property]())
            Me.entries = entries
        End Sub

        ''' <summary>Looks a property up by its id (a number) or its name.</summary>
        Default Public ReadOnly Property Item(key As Object) As [Property]
            Get
                Dim found = entries.FirstOrDefault(Function(p) If(TypeOf key Is String, p.Name = CStr(key), p.PropertyID = CInt(key)))
                If found Is Nothing Then Throw New ArgumentException("Eigenschaft nicht vorhanden: " & Convert.ToString(key))
                Return found
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return entries.GetEnumerator()
        End Function
    End Class

    Public Class [Property]
        Private storedValue As Object
        Private ReadOnly readValue As Func(Of Object)

        Friend Sub New(propertyId As Integer, name As String, value As Object)
            Me.PropertyID = propertyId
            Me.Name = name
            readValue = TryCast(value, Func(Of Object))
            storedValue = value
        End Sub

        Public ReadOnly Property PropertyID As Integer
        Public ReadOnly Property Name As String

        ''' <summary>A read-only property (one computed from the device) refuses a new value.</summary>
        Public Property Value As Object
            Get
                Return If(readValue IsNot Nothing, readValue(), storedValue)
            End Get
            Set(value As Object)
                If readValue IsNot Nothing Then Throw New InvalidOperationException("Eigenschaft ist schreibgeschützt: " & Name)
                storedValue = value
            End Set
        End Property
    End Class

End Namespace
