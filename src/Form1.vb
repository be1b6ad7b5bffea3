' Takes HTML dropped on the form, parses it into a document and downloads each of its links, one
' at a time, into a folder the user picks. The drop handler starts the first download, and each
' completion starts the next one with a new WebClient, so the links are fetched strictly in order.
' The fields html, count and filename carry the state between these handlers. A failed download
' deletes its partial file and ends the run.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net
Imports System.ComponentModel

Public Class Form1
    Dim html As HtmlDocument
    ''' <summary>
    ''' Index of the link now downloading, which is also the number of links already finished.
    ''' </summary>
    Dim count As Integer
    ''' <summary>
    ''' Name of the file being downloaded, shown in the progress label and used to delete a partial
    ''' file if the download fails.
    ''' </summary>
    Dim filename As String

    Private Sub Form1_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub Form1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If Not e.Data.GetDataPresent(DataFormats.Html) Then Return
        Dim webClient As New WebClient()
        AddHandler webClient.DownloadProgressChanged, AddressOf Downloading
        AddHandler webClient.DownloadFileCompleted, AddressOf DownloadCompleted
        Me.html = GetHtmlDocument(e.Data.GetData(DataFormats.Html))
        If Me.html.Links.Count = 0 Then Return
        ' No other drop is taken until these links are all downloaded or one fails.
        Me.AllowDrop = False
        count = 0
        Me.TopMost = False
        Do
            ' The dialog is shown again until it gives a non-empty folder path.
            FolderBrowserDialog1.ShowDialog()
            If Not FolderBrowserDialog1.SelectedPath = "" Then
                webClient.DownloadFileAsync(New Uri(Me.html.Links(0).GetAttribute("href")), FolderBrowserDialog1.SelectedPath + "\" + LinkFileName(0))
                ProgressBar1.Maximum = Me.html.Links.Count
                ProgressBar1.Value = 0
                filename = LinkFileName(count)
                Exit Do
            End If
        Loop
        Me.TopMost = True
    End Sub

    Private Sub Downloading(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        Label1.Text = filename + " 파일 다운로드 중: "
        Label4.Text = e.ProgressPercentage & "% 완료"
        ' The percentage is applied to the bar only when the server reports a total size.
        If e.TotalBytesToReceive > 0 Then
            ProgressBar2.Value = e.ProgressPercentage
        End If
    End Sub

    Private Sub DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error Is Nothing Then
            count += 1
            ProgressBar1.Value += 1
        Else
            Me.TopMost = False
            If My.Computer.FileSystem.FileExists(FolderBrowserDialog1.SelectedPath + "\" + filename) Then
                My.Computer.FileSystem.DeleteFile(FolderBrowserDialog1.SelectedPath + "\" + filename)
            End If
            Me.AllowDrop = True
            MsgBox(filename + " 파일에서 오류가 발생하였습니다.")
            Me.TopMost = True
            Return
        End If
        ' Another link remains while count is below the link total. With 3 links, the first two
        ' completions raise count to 1 and 2 and start the next downloads, and the third raises it
        ' to 3 and ends the run.
        If Not count = Me.html.Links.Count Then
            Dim webClient As New WebClient()
            AddHandler webClient.DownloadProgressChanged, AddressOf Downloading
            AddHandler webClient.DownloadFileCompleted, AddressOf DownloadCompleted
            webClient.DownloadFileAsync(New Uri(Me.html.Links(count).GetAttribute("href")), FolderBrowserDialog1.SelectedPath + "\" + LinkFileName(count))
            filename = LinkFileName(count)
        Else
            Me.TopMost = False
            Label1.Text = "다운로드 대기 중"
            Me.AllowDrop = True
            MsgBox("다운로드가 완료되었습니다.")
            Me.TopMost = True
        End If
    End Sub

    Private Function LinkFileName(ByVal index As Integer) As String
        ' Files are named from the trimmed link text, e.g. "docs/a.pdf" gives "a.pdf", or from the
        ' link's address when the text names no file (an image-only link).
        Dim name = System.IO.Path.GetFileName(Trim(Me.html.Links(index).OuterText))
        If name = "" Then name = System.IO.Path.GetFileName(New Uri(Me.html.Links(index).GetAttribute("href")).LocalPath)
        Return name
    End Function

    Function GetHtmlDocument(ByRef strhtml As String) As HtmlDocument
        Dim wb As New WebBrowser
        wb.DocumentText = ""
        wb.ScriptErrorsSuppressed = True
        ' Writing the dropped markup into a new document lets the browser control parse it, so its
        ' Links collection can be read.
        Dim doc As HtmlDocument = wb.Document.OpenNew(True)
        doc.Write(strhtml)
        Return doc
    End Function
End Class
