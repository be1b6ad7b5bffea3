Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports Xunit

Public Class Form1Tests
    ''' <summary>
    ''' A new random folder under the temp path, so every Form1Tests instance saves into a folder of
    ''' its own.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' b.bin holds 200000 bytes that count 0 to 250 and start again, so byte 251 is 0. A cut-short
    ''' or reordered copy then fails the byte comparison.
    ''' </summary>
    Private ReadOnly served As New Dictionary(Of String, Byte()) From {
        {"/files/a.txt", Text.Encoding.ASCII.GetBytes("first file")},
        {"/files/b.bin", Enumerable.Range(0, 200000).Select(Function(i) CByte(i Mod 251)).ToArray()},
        {"/files/c.png", {1, 2, 3}}}
    ''' <summary>
    ''' Filled on the server thread under SyncLock, and read by the asserts only after Drop has
    ''' returned.
    ''' </summary>
    Private ReadOnly requested As New List(Of String)
    Private ReadOnly messages As New List(Of String)
    Private folderDialogs As Integer
    ''' <summary>
    ''' Holds form.AllowDrop as it was each time a folder dialog was open.
    ''' </summary>
    Private ReadOnly allowDropAtFolderDialog As New List(Of Boolean)

    <Fact>
    Public Sub StartMakesTheWindowWithItsPicture()
        Dim form = My.Forms.Form1
        Assert.Equal("Hyperlinks Downloader", form.Text)
        Assert.NotNull(form.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub DroppedLinksAreDownloadedInTurnAfterCancelReopensTheFolderDialog()
        ' The answers Cancel then OK make two folder dialogs. The first link's text has spaces and
        ' a folder around a.txt, and the third has only an image, yet all three are expected under
        ' their plain file names.
        Dim form = Drop(DataFormats.Html, "<a href=""{0}/files/a.txt"">  docs/a.txt </a> <a href=""{0}/files/b.bin"">b.bin</a> <a href=""{0}/files/c.png""><img src=""c.png""></a>", "Cancel", "OK")
        Assert.Equal(2, folderDialogs)
        Assert.Equal(served("/files/a.txt"), File.ReadAllBytes(Path.Combine(folder, "a.txt")))
        Assert.Equal(served("/files/b.bin"), File.ReadAllBytes(Path.Combine(folder, "b.bin")))
        Assert.Equal(served("/files/c.png"), File.ReadAllBytes(Path.Combine(folder, "c.png")))
        Assert.Equal({"다운로드가 완료되었습니다."}, messages)
        Assert.Equal("다운로드 대기 중", form.Label1.Text)
        ' A second drop is refused while the links download, and taken again once they are done.
        Assert.Equal({False, False}, allowDropAtFolderDialog)
        Assert.True(form.AllowDrop)
    End Sub

    <Fact>
    Public Sub ADropWithNoHyperlinksAsksNothingAndDownloadsNothing()
        ' The Text format is ignored even though it holds a link. HTML with no href gives no
        ' links, so neither drop opens a dialog.
        Drop(DataFormats.Text, "<a href=""{0}/files/a.txt"">a.txt</a>")
        Drop(DataFormats.Html, "<p>a.txt</p>")
        Assert.Equal(0, folderDialogs)
        Assert.Empty(requested)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub AFailingLinkIsDeletedNamedAndEndsTheDownloads()
        Dim form = Drop(DataFormats.Html, "<a href=""{0}/files/a.txt"">a.txt</a> <a href=""{0}/files/missing.pdf"">missing.pdf</a> <a href=""{0}/files/b.bin"">b.bin</a>", "OK")
        Assert.True(File.Exists(Path.Combine(folder, "a.txt")))
        Assert.False(File.Exists(Path.Combine(folder, "missing.pdf")))
        ' b.bin is never asked for, because the failure ends the remaining downloads.
        Assert.Equal({"/files/a.txt", "/files/missing.pdf"}, requested)
        Assert.Equal({"missing.pdf 파일에서 오류가 발생하였습니다."}, messages)
        Assert.True(form.AllowDrop)
        ' A link whose text and address name no file can't be saved, and is reported as failing.
        messages.Clear()
        Drop(DataFormats.Html, "<a href=""{0}/""><img src=""home.png""></a>", "OK")
        ' The link names no file, so the name is empty and the message begins with its space.
        Assert.Equal({" 파일에서 오류가 발생하였습니다."}, messages)
    End Sub

    ' Drops the HTML (or text) on a new Form1 as Windows Forms does, answers the folder dialog with the
    ' given buttons (OK chooses the test's folder) and the message box with OK, and waits until the
    ' form takes drops again.
    Private Function Drop(ByVal format As String, ByVal html As String, ParamArray folderAnswers As String()) As Form1
        ' Does nothing if the folder exists, so two drops in one test share it.
        Directory.CreateDirectory(folder)
        Dim server = Serve()
        Dim form As New Form1
        form.Show()
        Dim answers As New Queue(Of String)(folderAnswers)
        ' A Windows Forms timer ticks on the UI thread, also inside the modal loops of the dialogs
        ' the form opens, so Answer can click their buttons.
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() Answer(form, answers)
        timer.Start()
        ' The prefix ends in "/", and trimming it keeps the "{0}/files/..." addresses to a single
        ' slash.
        Dim data As New DataObject(format, String.Format(html, server.Prefixes.First().TrimEnd("/"c)))
        ' OnDragDrop is protected, so it is called by reflection to raise DragDrop as a real drop
        ' would.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
        Dim deadline = Date.Now.AddSeconds(30)
        ' Waits at most 30 seconds. Past the deadline it returns anyway, and the asserts then
        ' fail.
        Do While Not form.AllowDrop AndAlso Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        timer.Stop()
        ' Stopping makes GetContext throw HttpListenerException, which ends the server thread.
        server.Stop()
        Return form
    End Function

    Private Sub Answer(ByVal form As Form1, ByVal answers As Queue(Of String))
        ' Copied first, because clicking a button closes its dialog and changes OpenForms.
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf dialog Is Form1 OrElse Not dialog.Visible Then Continue For
            ' Only a form with a private msgbox_text field counts as a message box. Any other
            ' visible form is taken as the folder dialog.
            Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(dialog)
            Dim button = "OK"
            If text IsNot Nothing Then
                messages.Add(text)
            Else
                folderDialogs += 1
                allowDropAtFolderDialog.Add(form.AllowDrop)
                ' Throws if more folder dialogs open than answers were given.
                button = answers.Dequeue()
                ' Set before the click, so the form gets the test folder when OK is pressed.
                If button = "OK" Then form.FolderBrowserDialog1.SelectedPath = folder
            End If
            dialog.Controls.OfType(Of Button).First(Function(b) b.Text = button).PerformClick()
        Next
    End Sub

    Private Function Serve() As HttpListener
        ' Port 0 lets the system pick a free port, which is freed again for HttpListener.
        Dim port = New Sockets.TcpListener(IPAddress.Loopback, 0)
        port.Start()
        Dim server As New HttpListener
        server.Prefixes.Add("http://127.0.0.1:" & CType(port.LocalEndpoint, IPEndPoint).Port & "/")
        port.Stop()
        server.Start()
        Dim thread As New Thread(
            Sub()
                Try
                    Do While server.IsListening
                        Dim context = server.GetContext()
                        Dim path = context.Request.Url.AbsolutePath
                        SyncLock requested
                            requested.Add(path)
                        End SyncLock
                        If served.ContainsKey(path) Then
                            context.Response.OutputStream.Write(served(path), 0, served(path).Length)
                        Else
                            context.Response.StatusCode = 404
                        End If
                        context.Response.Close()
                    Loop
                Catch ex As HttpListenerException
                    ' Stop ends the wait for the next request.
                End Try
            End Sub) With {.IsBackground = True}
        thread.Start()
        Return server
    End Function
End Class
