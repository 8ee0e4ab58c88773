Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

' Each test drives the main form as the program makes it at start, shown on a display.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly Form As AndroidSigner.Form1
    ''' <summary>
    ''' A random temp directory holds a "my files" subfolder, so every signing test works on paths
    ''' that contain a space.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "my files")

    ''' <summary>
    ''' Subclassing the application class gives access to its protected OnCreateMainForm and
    ''' MainForm, so the form is built as at start without running a message loop.
    ''' </summary>
    Private Class App
        Inherits AndroidSigner.My.MyApplication

        Function Start() As Form
            OnCreateMainForm()
            MainForm.Show()
            Return MainForm
        End Function
    End Class

    Public Sub New()
        ' xUnit makes a new instance for each test, so each test gets its own freshly shown form.
        Form = New App().Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        ' Deletes the random parent directory with everything in it, and only when a test actually
        ' created the folder.
        If Directory.Exists(Folder) Then Directory.Delete(Path.GetDirectoryName(Folder), True)
    End Sub

    ' Raises the list's drag event the way a drop from another program does.
    Private Function Drag(handler As String, data As IDataObject) As DragEventArgs
        ' The effect starts at None, so a test can tell whether the handler set it.
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        ' OnDragEnter and OnDragDrop are protected on Control, so reflection calls them to raise
        ' the list's DragEnter or DragDrop event.
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form.ListBox1, {args})
        Return args
    End Function

    Private Shared Function FileDrop(ParamArray files As String()) As DataObject
        Return New DataObject(DataFormats.FileDrop, files)
    End Function

    <Fact>
    Sub StartShowsTheHintAndHidesTheBusyPicture()
        Assert.True(Form.Label1.Visible)
        Assert.False(Form.PictureBox1.Visible)
    End Sub

    <Fact>
    Sub DroppedFilesAreListedInOrderAndOtherDataIsRefused()
        Dim files = FileDrop("/a/b.apk", "/a/a.zip")
        ' A file drop is accepted as a copy, while plain text naming the same path is left at
        ' None.
        Assert.Equal(DragDropEffects.Copy, Drag("OnDragEnter", files).Effect)
        Assert.Equal(DragDropEffects.None, Drag("OnDragEnter", New DataObject(DataFormats.Text, "/a/b.apk")).Effect)

        Drag("OnDragDrop", files)

        Assert.Equal({"/a/b.apk", "/a/a.zip"}, Form.ListBox1.Items.Cast(Of String)())
        Assert.False(Form.Label1.Visible)
    End Sub

    <Fact>
    Sub ClearEmptiesTheListAndShowsTheHint()
        Drag("OnDragDrop", FileDrop("/a/b.apk"))
        ' Shows the busy picture first so the test can see that Clear hides it again.
        Form.PictureBox1.Show()

        Form.Button1.PerformClick()

        Assert.Empty(Form.ListBox1.Items)
        Assert.False(Form.PictureBox1.Visible)
        Assert.True(Form.Label1.Visible)
    End Sub

    <Fact>
    Sub SignWritesSignedCopiesBesideTheInputs()
        Dim inputs = {MakeZip(Path.Combine(Folder, "app.apk")), MakeZip(Path.Combine(Folder, "mods", "mod.zip"))}
        ' Keeps the original bytes to prove later that signing left the inputs unchanged.
        Dim before = inputs.Select(Function(f) File.ReadAllBytes(f)).ToArray()
        Drag("OnDragDrop", FileDrop(inputs))

        Assert.Equal("Success", ClickAndCloseBox(Form.Button2))

        For i = 0 To 1
            ' For example, ".../mods/mod.zip" maps to ".../mods/mod-signed.zip" in the same
            ' folder.
            Dim signed = Path.Combine(Path.GetDirectoryName(inputs(i)), Path.GetFileNameWithoutExtension(inputs(i)) & "-signed" & Path.GetExtension(inputs(i)))
            Assert.Equal(Entries(inputs(i)), Entries(signed))
            ' Needs jarsigner on the search path of the machine running the tests.
            Assert.Contains("jar verified.", Run("jarsigner", "-verify """ & signed & """"))
            Assert.Equal(before(i), File.ReadAllBytes(inputs(i)))
        Next
    End Sub

    <Fact>
    Sub SignWarnsOfAFileThatCouldNotBeSignedAndSignsTheRest()
        Directory.CreateDirectory(Folder)
        Dim bad = Path.Combine(Folder, "bad.apk")
        File.WriteAllText(bad, "not a zip")
        Drag("OnDragDrop", FileDrop(bad, MakeZip(Path.Combine(Folder, "good.zip"))))

        ' The warning box is titled with the form's title followed by " Error".
        Assert.Equal(Form.Text & " Error", ClickAndCloseBox(Form.Button2))
        Assert.True(File.Exists(Path.Combine(Folder, "good-signed.zip")))
        Assert.False(File.Exists(Path.Combine(Folder, "bad-signed.apk")))
    End Sub

    <Fact>
    Sub SignWithoutJavaShowsTheWarningBox()
        Dim input = MakeZip(Path.Combine(Folder, "app.apk"))
        Drag("OnDragDrop", FileDrop(input))
        Dim searchPath = Environment.GetEnvironmentVariable("PATH")
        ' Drops each colon-separated path entry that holds java.exe, then signs with that reduced
        ' path.
        Environment.SetEnvironmentVariable("PATH", String.Join(":", searchPath.Split(":"c).Where(Function(d) Not File.Exists(Path.Combine(d, "java.exe")))))
        Try
            Assert.Equal(Form.Text & " Error", ClickAndCloseBox(Form.Button2))
        Finally
            ' Restores the path in Finally so later tests still find Java even if the assert
            ' fails.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
        ' Only the input remains, so no signed copy was written.
        Assert.Equal({input}, Directory.GetFiles(Folder))
    End Sub

    ' Clicks the button, then closes the first box that opens beside the form and gives its title.
    Private Function ClickAndCloseBox(button As Button) As String
        Dim title As String = Nothing
        ' A Windows Forms timer ticks on the UI thread, so the handler can read and close forms
        ' directly.
        Using timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Form)
                                       ' The title check closes only the first box; any later box
                                       ' is left open.
                                       If box IsNot Nothing AndAlso title Is Nothing Then
                                           title = box.Text
                                           box.Close()
                                       End If
                                   End Sub
            timer.Start()
            ' If the click opens a modal box, that box's message loop keeps the timer ticking, so
            ' the box is closed from inside the click.
            button.PerformClick()
            ' If no box appears within 60 seconds, the title stays Nothing and the caller's assert
            ' fails.
            Dim deadline = DateTime.Now.AddSeconds(60)
            Do While title Is Nothing AndAlso DateTime.Now < deadline
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
        End Using
        Return title
    End Function

    Private Shared Function MakeZip(file As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using zip = ZipFile.Open(file, ZipArchiveMode.Create)
            ' One entry sits in a subfolder and has a space in its name, and each entry's text
            ' includes the zip's path, so the contents differ between zips.
            For Each name In {"AndroidManifest.xml", "res/raw/a b.txt", "classes.dex"}
                Using writer As New StreamWriter(zip.CreateEntry(name).Open())
                    writer.Write(name & " of " & file)
                End Using
            Next
        End Using
        Return file
    End Function

    ' The entries of a zip other than its signature files, with their content.
    Private Shared Function Entries(file As String) As Dictionary(Of String, String)
        Using zip = ZipFile.OpenRead(file)
            ' Entry names become the keys, so two entries with the same full name would make
            ' ToDictionary throw.
            Return zip.Entries.Where(Function(e) Not e.FullName.StartsWith("META-INF/")) _
                .ToDictionary(Function(e) e.FullName, Function(e) New StreamReader(e.Open()).ReadToEnd())
        End Using
    End Function

    Private Shared Function Run(program As String, arguments As String) As String
        ' Redirecting output requires UseShellExecute off, and ReadToEnd returns only after the
        ' program closes its output.
        Using process = System.Diagnostics.Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return process.StandardOutput.ReadToEnd()
        End Using
    End Function
End Class
