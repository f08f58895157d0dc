Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main window as the program does and reaches its private members, so that the tests
''' run through the program's own code.
''' </summary>
Module TestSupport

    Public ReadOnly Property Settings As Global.MultiFieldOCR2CSV_2026.My.MySettings
        Get
            Return Global.MultiFieldOCR2CSV_2026.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' Clears the profiles, the cached results and the settings of earlier runs, then creates the
    ''' main window as the program does (the default instance of Form1) and shows it, which raises
    ''' its Load event.
    ''' </summary>
    Public Function StartMainWindow() As Form1
        For Each folder In {"Profiles", "runtime_data"}
            Dim fullPath = Path.Combine(Application.StartupPath, folder)
            If Directory.Exists(fullPath) Then Directory.Delete(fullPath, True)
        Next
        For Each setting As Configuration.SettingsProperty In Settings.Properties
            Settings(setting.Name) = ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(CStr(setting.DefaultValue))
        Next
        Settings.last_txtFolder_path = NewTempFolder()
        LicenseManager.LoadLicense()
        Dim form = Global.MultiFieldOCR2CSV_2026.My.MyProject.Forms.Form1
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Runs the action and answers each modal dialog that opens meanwhile, in order: an answer is a
    ''' DialogResult, or a Func(Of Form, DialogResult) that works the dialog first. Returns the
    ''' message (or title) each dialog showed.
    ''' </summary>
    Public Function AnswerDialogs(action As Action, ParamArray answers As Object()) As List(Of String)
        Dim shown As New List(Of String)
        Dim pending As New Queue(Of Object)(answers)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not known.Contains(f)).ToList()
                        known.Add(dialog)
                        Dim message = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                        shown.Add(If(message IsNot Nothing, CStr(message.GetValue(dialog)), dialog.Text))
                        Dim answer = If(pending.Count > 0, pending.Dequeue(), DialogResult.OK)
                        Dim handler = TryCast(answer, Func(Of Form, DialogResult))
                        If handler Is Nothing Then
                            dialog.DialogResult = CType(answer, DialogResult)
                        Else
                            ' Run from the dialog's own message loop, so that dialogs the handler
                            ' opens are answered by later ticks. A failed assertion closes the
                            ' dialog and is raised once the action returns.
                            dialog.BeginInvoke(New Action(Sub()
                                                              Try
                                                                  dialog.DialogResult = handler(dialog)
                                                              Catch ex As Exception
                                                                  failure = ex
                                                                  dialog.DialogResult = DialogResult.Cancel
                                                              End Try
                                                          End Sub))
                        End If
                    Next
                End Sub
            timer.Start()
            action()
            If failure IsNot Nothing Then Throw failure
            ' Work that goes on after the action returns (an awaited run) is waited for until every
            ' answer is used.
            Dim deadline = DateTime.Now.AddSeconds(120)
            While pending.Count > 0 AndAlso DateTime.Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End Using
        Return shown
    End Function

    ''' <summary>
    ''' Fills the grid as a recognition run does: the rows go to the cached result file, which is
    ''' then loaded into the grid.
    ''' </summary>
    Public Sub LoadResults(form As Form1, ParamArray rows As Object()())
        SetPrivate(form, "resultsTable", CallPrivate(form, "CreateResultsTable"))
        CallPrivate(form, "InitializeTempResultFile")
        CallPrivate(form, "WriteTempResultHeader")
        For Each row In rows
            CallPrivate(form, "AppendTempResultRow", New Object() {row})
        Next
        CallPrivate(form, "LoadTempResultsIntoGrid")
    End Sub

    ''' <summary>An answer for AnswerDialogs: types the text into an InputBox and confirms it.</summary>
    Public Function TypeInput(text As String) As Func(Of Form, DialogResult)
        Return Function(dialog)
                   dialog.Controls.OfType(Of TextBox)().Single().Text = text
                   Return DialogResult.OK
               End Function
    End Function

    ''' <summary>An answer for AnswerDialogs: picks the files in an open or save dialog.</summary>
    Public Function ChooseFiles(ParamArray paths As String()) As Func(Of Form, DialogResult)
        Return Function(dialog)
                   Dim nameLabel = dialog.Controls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
                   Dim nameBox = dialog.Controls.OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - nameLabel.Top)).First()
                   nameBox.Text = If(paths.Length = 1, paths(0), String.Join(" ", paths.Select(Function(p) """" & p & """")))
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                   Return DialogResult.OK
               End Function
    End Function

    ''' <summary>An answer for AnswerDialogs: picks the folder in a folder dialog.</summary>
    Public Function ChooseFolder(folder As String) As Func(Of Form, DialogResult)
        Return Function(dialog)
                   Dim owner = CType(dialog.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog), FolderBrowserDialog)
                   owner.SelectedPath = folder
                   Return DialogResult.OK
               End Function
    End Function

    Public Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Object
        Dim method = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).
            First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length)
        Try
            Return method.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function GetPrivate(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    Public Sub SetPrivate(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ''' <summary>A file the program writes under runtime_data beside its executable.</summary>
    Public Function RuntimeDataFile(name As String) As String
        Return Path.Combine(Application.StartupPath, "runtime_data", name)
    End Function

    Public Function NewTempFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "ocr2csv_test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>The folder holding deu.traineddata, as a user picks it in the settings.</summary>
    Public Function TessDataFolder() As String
        Return Directory.GetFiles("/usr/share/tesseract-ocr", "deu.traineddata", SearchOption.AllDirectories).
            Select(Function(f) Path.GetDirectoryName(f)).First()
    End Function

    ''' <summary>A folder with one page image per plate, holding texts in the default profile's fields.</summary>
    Public Function FolderWithPages(ParamArray plates As String()) As String
        Dim folder = NewTempFolder()
        For i = 0 To plates.Length - 1
            Using page = MakePage(New Dictionary(Of Rectangle, String) From {
                {New Rectangle(1035, 500, 255, 55), "AB1234567" & i},
                {New Rectangle(430, 418, 250, 58), plates(i)},
                {New Rectangle(245, 1170, 430, 60), "Anna Schmidt"}})
                page.Save(Path.Combine(folder, $"seite{i}.png"), Imaging.ImageFormat.Png)
            End Using
        Next
        Return folder
    End Function

    ''' <summary>A white A4 page at 300 dpi with each text written inside its rectangle.</summary>
    Public Function MakePage(texts As Dictionary(Of Rectangle, String)) As Bitmap
        Dim page As New Bitmap(2480, 3508)
        Using g = Graphics.FromImage(page), font As New Font("DejaVu Sans", 26, FontStyle.Regular, GraphicsUnit.Pixel)
            g.Clear(Color.White)
            For Each kvp In texts
                g.DrawString(kvp.Value, font, Brushes.Black, New RectangleF(kvp.Key.X + 6, kvp.Key.Y + 10, kvp.Key.Width, kvp.Key.Height))
            Next
        End Using
        Return page
    End Function

End Module
