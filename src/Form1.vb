''' <summary>
''' Checks a remote update server for a newer version and downloads a replacement executable. On
''' load, the local version text is shown in Label1. Clicking ButtonX1 starts a background worker
''' that fetches version.txt and download.txt from My.Settings.UpdateServer and keeps the download
''' URL in dllink. If the versions differ and the user agrees, the WebClient saves ImageUP.exe into
''' updaterFolder and reports progress to ProgressBar1. When the download completes, it launches
''' that file and ends this process.
''' </summary>
Public Class Form1
    Dim updaterFolder
    Public WithEvents download As New Net.WebClient
    Dim dllink
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        updaterFolder = Environment.CurrentDirectory 'location of updater
        Dim curver As String
        Dim path As String
        path = Environment.CurrentDirectory & "\Version.txt"

        If System.IO.File.Exists(path) Then

            Dim reader As New System.IO.StreamReader(path)

            ' Lines are joined without separators. Appending to the unassigned String works
            ' because VB treats Nothing as empty in concatenation.
            While (reader.Peek <> -1)
                curver += reader.ReadLine

            End While
            reader.Close()
            ' DoWork later compares this text with the server's version.
            Label1.Text = curver
        Else
            MsgBox("Could not find version.txt, please make sure you have opened the program once")
        End If
    End Sub

    Public Sub downloadlink()
        ' Clearing the default proxy sends requests directly, without proxy detection.
        System.Net.WebRequest.DefaultWebProxy = Nothing
        Dim request As Net.HttpWebRequest
        Dim response As Net.HttpWebResponse = Nothing
        Dim reader As IO.StreamReader
        request = DirectCast(Net.WebRequest.Create(My.Settings.UpdateServer & "download.txt"), Net.HttpWebRequest)
        response = DirectCast(request.GetResponse(), Net.HttpWebResponse)
        reader = New IO.StreamReader(response.GetResponseStream())

        ' The whole response body, untrimmed, is kept as the URL later given to New Uri.
        dllink = reader.ReadToEnd
        response.Close()

    End Sub
    Private Sub download_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles download.DownloadFileCompleted
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical, "Download failed")
            Return
        End If
        ' This runs on the UI thread because DownloadFileAsync was started there, so controls can
        ' be used directly.
        My.Computer.Audio.Play(My.Resources.ok, AudioPlayMode.Background)
        MsgBox("Download finished", MsgBoxStyle.Information, "How to update")
        ButtonX1.Enabled = False

        ' End terminates the whole application right after the downloaded file is launched.
        Process.Start(Environment.CurrentDirectory & "\ImageUP.exe")
        End
    End Sub


    Private Sub download_DownloadProgressChanged(ByVal sender As Object, _
   ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles download.DownloadProgressChanged
        ' ProgressPercentage runs from 0 to 100, which matches the bar's default range.
        ProgressBar1.Value = e.ProgressPercentage
    End Sub
    Private Sub ButtonX1_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX1.Click
        BackgroundWorker1.RunWorkerAsync()

    End Sub
   
    Private Sub BackgroundWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' DoWork runs off the UI thread, so every control access goes through Me.Invoke.
        Me.Invoke(New MethodInvoker(Sub() ButtonX1.Text = "Checking..."))
        Me.Invoke(New MethodInvoker(Sub() ButtonX1.Enabled = False))

        System.Net.WebRequest.DefaultWebProxy = Nothing

        Dim reader As IO.StreamReader
        Dim response As Net.HttpWebResponse = Nothing
        Dim request As Net.HttpWebRequest
        Dim dodl As Object
        Dim online, curver As String

        request = DirectCast(Net.WebRequest.Create(My.Settings.UpdateServer & "version.txt"), Net.HttpWebRequest)
        response = DirectCast(request.GetResponse(), Net.HttpWebResponse)
        reader = New IO.StreamReader(response.GetResponseStream())

        online = reader.ReadToEnd
        response.Close()
        curver = Me.Invoke(New Func(Of String)(Function() Label1.Text))
        Me.Invoke(New MethodInvoker(Sub() Label2.Text = online))
        downloadlink()

        Me.Invoke(New MethodInvoker(Sub() ButtonX1.Text = "Done"))

        ' Only the server text is trimmed. For example, a server body of "1.2" plus a newline
        ' matches a label of "1.2", but whitespace read from the local file makes them differ.
        If online.Trim = curver Then

            Me.Invoke(New MethodInvoker(Sub() MsgBox("You have the current version", MsgBoxStyle.Information, "Update")))

        Else
            dodl = Me.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show("Newer version available", "Update", MessageBoxButtons.YesNo, MessageBoxIcon.Question)))
            If dodl = DialogResult.Yes Then

                ' Assigning the WithEvents field rebinds the Handles methods to the new client.
                download = New System.Net.WebClient
                ' The download is started through Invoke so its progress and completion events are
                ' raised on the UI thread.
                Me.Invoke(New MethodInvoker(Sub() download.DownloadFileAsync(New Uri(dllink), updaterFolder & "\ImageUP.exe")))


            End If
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Exceptions thrown in DoWork, such as failed requests, arrive here. Without an error, the
        ' button stays disabled and shows Done.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical, "Update")
            ButtonX1.Text = "Check"
            ButtonX1.Enabled = True
        End If
    End Sub
End Class
