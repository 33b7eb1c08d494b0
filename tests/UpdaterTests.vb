<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The stand-in update server, stubs/server on 127.0.0.1:8765, with the updater's setting pointed at it.
Public Class UpdateServer
    Implements IDisposable
    Public Const Address As String = "http://127.0.0.1:8765/"
    ''' <summary>
    ''' Resolves four folders up from the test output directory, which is where the served files
    ''' live; the server's version.txt and download.txt are read from there.
    ''' </summary>
    Public Shared ReadOnly Folder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/server"))
    ''' <summary>
    ''' Field initializers run before the constructor body, so the Python server is already starting
    ''' when the settings are repointed. It keeps running until Dispose kills it.
    ''' </summary>
    Private ReadOnly server As Process = Process.Start("python3", "-m http.server 8765 --bind 127.0.0.1 --directory """ & Folder & """")

    Public Sub New()
        PointUpdaterAt(Address)
        ' A control touched from another thread than the form's throws, as under a debugger on Windows.
        Control.CheckForIllegalCrossThreadCalls = True
        ' Gives the Python server time to bind the port before the first test sends a request.
        Threading.Thread.Sleep(1000)
    End Sub

    ' Points the updater's UpdateServer setting at address.
    Public Shared Sub PointUpdaterAt(address As String)
        ' Reads the settings object through reflection from the assembly that holds Form1, since
        ' the tests can't name its type directly.
        Dim settings = GetType(Form1).Assembly.GetType("Updater.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ' Changes only the in-memory setting. Every Form1 made later in this process reads the
        ' same Default object, so the new address holds for all later tests until it is set again.
        CType(settings, Configuration.ApplicationSettingsBase)("UpdateServer") = address
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

Public Class UpdaterTests
    Implements IClassFixture(Of UpdateServer)

    ' Answers the dialog titled title with keys, once it shows.
    Private Shared Function Answer(title As String, keys As String) As Process
        ' The name is an anchored pattern, so only a window titled exactly title matches; title
        ' goes into it unescaped. The xdotool process exits once the keys are sent, which is what
        ' WaitFor watches for.
        Return Process.Start("xdotool", "search --sync --onlyvisible --name ""^" & title & "$"" sleep 1 windowfocus --sync key " & keys)
    End Function

    ' A new folder of the main program, holding Version.txt with version where one is given, made the current folder.
    Private Shared Function MainFolder(version As String) As String
        ' A random name gives each test its own empty folder.
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        If version IsNot Nothing Then File.WriteAllText(Path.Combine(folder, "Version.txt"), version)
        ' The current directory belongs to the whole process, which is one reason the tests can't
        ' run in parallel.
        Environment.CurrentDirectory = folder
        Return folder
    End Function

    ''' <summary>
    ''' Pumps messages for up to 30 seconds so the form can go on working and show its dialog. If
    ''' xdotool hasn't finished by then, it is killed and the test fails.
    ''' </summary>
    Private Shared Sub WaitFor(answerer As Process)
        Dim until = Date.Now.AddSeconds(30)
        While Not answerer.HasExited AndAlso Date.Now < until
            Application.DoEvents()
        End While
        Dim shown = answerer.HasExited
        If Not shown Then answerer.Kill()
        Assert.True(shown, "the dialog never showed: " & answerer.StartInfo.Arguments)
    End Sub

    <Fact>
    Public Sub ShowsInstalledVersionOrSaysVersionTxtIsMissing()
        ' The line feed inside the version is expected to vanish, so "1.1", LF, ".0" shows as
        ' 1.1.0.
        MainFolder("1.1" & vbLf & ".0")
        Using form As New Form1
            form.Show()
            Assert.Equal("1.1.0", form.Controls("Label1").Text)
        End Using

        MainFolder(Nothing)
        ' The answerer is started before the form, because the missing-file message appears while
        ' the form is being shown.
        Dim answerer = Answer("Updater", "space")
        Using form As New Form1
            form.Show()
            WaitFor(answerer)
            Assert.Equal("Could not load", form.Controls("Label1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CheckSaysCurrentVersion()
        MainFolder("1.2.0")
        Using form As New Form1
            form.Show()
            ' The xdotool process is started before PerformClick, since the click may not return
            ' until its modal dialog is closed.
            Dim answerer = Answer("Update", "space")
            CType(form.Controls("ButtonX1"), Button).PerformClick()
            WaitFor(answerer)
            Assert.Equal("1.2.0", form.Controls("Label2").Text)
            Assert.Equal("Done", form.Controls("ButtonX1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CheckOffersNewerVersionAndNoDownloadsNothing()
        Dim folder = MainFolder("1.1.0")
        Using form As New Form1
            form.Show()
            ' Tab moves focus off the default button before space presses, so the offer is turned
            ' down.
            Dim answerer = Answer("Update", "Tab space")
            CType(form.Controls("ButtonX1"), Button).PerformClick()
            WaitFor(answerer)
            ' Leaves time for any download to have happened before the test checks that none did.
            Threading.Thread.Sleep(2000)
            Application.DoEvents()
            Assert.Equal("1.2.0", form.Controls("Label2").Text)
            Assert.False(File.Exists(Path.Combine(folder, "ImageUP.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub CheckAndDownloadSayWhenTheyFail()
        Dim folder = MainFolder("1.1.0")
        Dim server = Directory.CreateDirectory(Path.Combine(folder, "server")).FullName
        File.WriteAllText(Path.Combine(server, "version.txt"), "1.2.0")
        ' Nothing listens on port 8767, so any request there fails.
        File.WriteAllText(Path.Combine(server, "download.txt"), "http://localhost:8767/ImageUP.exe")
        Dim python = Process.Start("python3", "-m http.server 8766 --bind 127.0.0.1 --directory """ & server & """")
        Try
            Using form As New Form1
                form.Show()
                ' The first check asks port 8767 and fails; afterwards the button must be back to
                ' Check and enabled.
                UpdateServer.PointUpdaterAt("http://127.0.0.1:8767/")
                Dim answerer = Answer("Update", "space")
                CType(form.Controls("ButtonX1"), Button).PerformClick()
                WaitFor(answerer)
                Assert.Equal("Check", form.Controls("ButtonX1").Text)
                Assert.True(form.Controls("ButtonX1").Enabled)

                ' Now the check succeeds and offers 1.2.0 over 1.1.0, but the download link still
                ' points at 8767, so the download fails.
                UpdateServer.PointUpdaterAt("http://127.0.0.1:8766/")
                answerer = Answer("Update", "space")
                Dim failed = Answer("Download failed", "space")
                CType(form.Controls("ButtonX1"), Button).PerformClick()
                WaitFor(answerer)
                WaitFor(failed)
            End Using
        Finally
            ' Restores the shared address so later tests reach the main server.
            UpdateServer.PointUpdaterAt(UpdateServer.Address)
            python.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub YesDownloadsAndStartsNewVersion()
        Dim folder = MainFolder("1.1.0")
        Dim updater = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Updater.exe")
        ' The separate updater process reads its address from the config file, so the file is
        ' edited instead of the in-memory setting.
        File.WriteAllText(updater & ".config", File.ReadAllText(updater & ".config").Replace("https://updates.example/", UpdateServer.Address))
        Dim run = Process.Start(New ProcessStartInfo(updater) With {.WorkingDirectory = folder, .UseShellExecute = False})
        WaitFor(Answer("ImageUP Updater", "space"))
        WaitFor(Answer("Update", "space"))
        WaitFor(Answer("How to update", "space"))
        Dim ended = run.WaitForExit(30000)
        If Not ended Then run.Kill()
        Assert.True(ended, "the updater did not end")
        Assert.True(File.Exists(Path.Combine(folder, "ImageUP.exe")))
        ' Waits for the started ImageUP.exe, which may still be writing Version.txt after the
        ' updater itself has ended.
        Threading.Thread.Sleep(2000)
        Assert.Equal("1.2.0", File.ReadAllText(Path.Combine(folder, "Version.txt")))
    End Sub
End Class
