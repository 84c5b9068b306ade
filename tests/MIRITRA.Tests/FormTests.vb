''' <summary>
''' Starts MIRITRA as the program does, through My.Application on an STA thread of its own, with
''' its roaming folder (XDG_CONFIG_HOME) and Desktop (XDG_DESKTOP_DIR) in a temporary folder.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    ''' <summary>
    ''' Each fixture gets its own folder, named by a fresh GUID in "N" format (32 hex digits without
    ''' hyphens), and Dispose deletes the whole folder recursively.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "MIRITRA.Tests." & Guid.NewGuid().ToString("N"))
    Public ReadOnly Form As MIRITRA.Form1
    Private ReadOnly UiThread As Thread

    Public Sub New()
        ' The variables are set in this process before Main runs on the new thread, so the
        ' in-process program sees them from its start.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Path.Combine(Root, "Desktop"))
        ' MyApplication.Main runs the program's message loop on this thread and returns only after
        ' the main form closes, which is why Dispose closes the form and then joins the thread.
        UiThread = New Thread(Sub() MIRITRA.My.MyApplication.Main(New String() {}))
        ' The apartment state has to be set before Start, and WinForms needs STA for its windows
        ' and dialogs.
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        ' Polls every 100 ms for up to 30 s until a visible Form1 appears in
        ' Application.OpenForms; on timeout Form stays Nothing or hidden and MainWindowOpens fails
        ' on it.
        Dim Until = DateTime.Now.AddSeconds(30)
        Do While (Form Is Nothing OrElse Not Form.Visible) AndAlso DateTime.Now < Until
            Thread.Sleep(100)
            Form = Application.OpenForms.OfType(Of MIRITRA.Form1)().FirstOrDefault()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Close must run on the UI thread, so it goes through Invoke; closing the main form lets
        ' Main return and the thread end.
        Form.Invoke(Sub() Form.Close())
        ' Joining before the delete lets the program finish with files under Root first, waiting
        ' at most 10 s.
        UiThread.Join(10000)
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' Each job run as a person would: a click on its button, its Yes/No question and the message
''' that ends it answered with xdotool on the program's real windows.
''' </summary>
Public Class FormTests
    Implements IClassFixture(Of ProgramFixture)

    Private ReadOnly F As ProgramFixture
    Private ReadOnly Minecraft As String
    Private ReadOnly Desktop As String

    ''' <summary>
    ''' xUnit builds a new FormTests for every Fact but shares one fixture, so the constructor wipes
    ''' config and Desktop to give each test an empty .minecraft and Desktop while the same program
    ''' keeps running.
    ''' </summary>
    Public Sub New(Fixture As ProgramFixture)
        F = Fixture
        For Each Folder In {"config", "Desktop"}
            If Directory.Exists(Path.Combine(F.Root, Folder)) Then Directory.Delete(Path.Combine(F.Root, Folder), True)
        Next
        Minecraft = Path.Combine(F.Root, "config", ".minecraft")
        Desktop = Path.Combine(F.Root, "Desktop")
        Directory.CreateDirectory(Desktop)
    End Sub

    <Fact>
    Public Sub MainWindowOpens()
        Assert.True(F.Form.Visible)
        Assert.Equal("HMCR", F.Form.Text)
        Assert.Equal("v2.0", F.Form.Label1.Text)
        Assert.NotNull(F.Form.BackgroundImage)
        ' The expected texts follow the order Button1 to Button7.
        Assert.Equal({"Backup Minecraft", "Reset Minecraft", "1.2.5", "1.0.0", "1.8.1 Beta", "1.9 P5 Beta", "1.7.3 Beta"},
                     {F.Form.Button1, F.Form.Button2, F.Form.Button3, F.Form.Button4, F.Form.Button5, F.Form.Button6, F.Form.Button7}.Select(Function(B) B.Text))
    End Sub

    <Fact>
    Public Sub BackupEndsJavawAndCopiesMinecraftToDesktop()
        ' Write stores each path as that file's text, so Tree lists these files by name alone
        ' unless their content changes.
        Write("saves/World/level.dat", "options.txt", "bin/minecraft.jar")
        Dim Javaw = Path.Combine(F.Root, "javaw")
        ' A copy of /bin/sleep named javaw runs as a process called javaw for 60 s; the backup is
        ' expected to end it, which WaitForExit checks within 5 s.
        File.Copy("/bin/sleep", Javaw)
        Dim Game = Process.Start(Javaw, "60")
        ' Button2 is clicked while the backup runs, and the next assertion shows that the reset
        ' worker did not start alongside it.
        Run(F.Form.Button1, F.Form.BackgroundWorker1, "Backup Minecraft", True, F.Form.Button1, F.Form.Button2)
        Assert.False(F.Form.BackgroundWorker2.IsBusy)
        Assert.True(Game.WaitForExit(5000))
        Assert.Equal(Tree(Minecraft), Tree(Path.Combine(Desktop, "MCBackup")))
    End Sub

    <Fact>
    Public Sub ResetKeepsPersonalDataAndDropsTheRest()
        Write("saves/World/level.dat", "texturepacks/Pack.zip", "lastlogin", "options.txt", "servers.dat", "mods/Mod.jar", "bin/minecraft.jar")
        Run(F.Form.Button2, F.Form.BackgroundWorker2, "Reset Minecraft", True)
        ' The expected array is in ordinal order, as Tree returns it; mods and bin are gone.
        Assert.Equal({"lastlogin", "options.txt", "saves/World/level.dat", "servers.dat", "texturepacks/Pack.zip"}, Tree(Minecraft))
    End Sub

    <Fact>
    Public Sub ResetStagesOnlyWhatExists()
        Write("saves/World/level.dat", "mods/Mod.jar")
        Run(F.Form.Button2, F.Form.BackgroundWorker2, "Reset Minecraft", True)
        ' Of the kept entries only saves exists here, and the reset still has to finish with just
        ' that.
        Assert.Equal({"saves/World/level.dat"}, Tree(Minecraft))
    End Sub

    <Fact>
    Public Sub AnsweringNoChangesNothing()
        Write("saves/World/level.dat", "mods/Mod.jar", "bin/minecraft.jar")
        ' ToArray fixes the snapshot before any job runs.
        Dim Before = Tree(F.Root & "/config").Concat(Tree(Desktop)).ToArray()
        Run(F.Form.Button1, F.Form.BackgroundWorker1, "Backup Minecraft", False)
        Run(F.Form.Button2, F.Form.BackgroundWorker2, "Reset Minecraft", False)
        For Each Job In {(F.Form.Button3, F.Form.BackgroundWorker3), (F.Form.Button4, F.Form.BackgroundWorker4), (F.Form.Button5, F.Form.BackgroundWorker5), (F.Form.Button6, F.Form.BackgroundWorker6), (F.Form.Button7, F.Form.BackgroundWorker7)}
            Run(Job.Item1, Job.Item2, "Rollback Minecraft", False)
        Next
        Assert.Equal(Before, Tree(F.Root & "/config").Concat(Tree(Desktop)))
    End Sub

    <Fact>
    Public Sub RollbackButtonsEachBringTheirOwnJar()
        Directory.CreateDirectory(Path.Combine(Minecraft, "bin"))
        Dim Stubs = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test assembly's folder until a "stubs" folder is found; TrimEnd drops
        ' a trailing slash so GetDirectoryName moves one level up.
        Do Until Directory.Exists(Path.Combine(Stubs, "stubs"))
            Stubs = Path.GetDirectoryName(Stubs.TrimEnd("/"c))
        Loop
        Stubs = Path.Combine(Stubs, "stubs")
        ' Binding port 0 lets the OS pick a free port, which is then released so the stub server
        ' can bind it.
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
        Dim Server = Process.Start(Path.Combine(Stubs, "download-server"), Port.ToString())
        Try
            Dim Until = DateTime.Now.AddSeconds(30)
            ' Waits up to 30 s until a TCP connection to the stub succeeds.
            Do Until DateTime.Now > Until OrElse Listening(Port)
                Thread.Sleep(100)
            Loop
            MIRITRA.My.MySettings.Default.Item("DownloadServer") = "http://127.0.0.1:" & Port
            For Each Job In {(F.Form.Button3, F.Form.BackgroundWorker3, "1.2.5 Full"), (F.Form.Button4, F.Form.BackgroundWorker4, "1.0.0 Full"), (F.Form.Button5, F.Form.BackgroundWorker5, "1.8.1 Beta"), (F.Form.Button6, F.Form.BackgroundWorker6, "1.9 Pre 5 Beta"), (F.Form.Button7, F.Form.BackgroundWorker7, "1.7.3 Beta")}
                Run(Job.Item1, Job.Item2, "Rollback Minecraft", True)
                ' Each button's jar lies under the stub's Projects/HMCR/Jar
                ' Files/<folder>/minecraft.jar, and the folder name can differ from the button
                ' text, e.g. Button6 "1.9 P5 Beta" maps to "1.9 Pre 5 Beta".
                Assert.Equal(File.ReadAllText(Path.Combine(Stubs, "downloads/Projects/HMCR/Jar Files", Job.Item3, "minecraft.jar")), File.ReadAllText(Path.Combine(Minecraft, "bin/minecraft.jar")))
            Next
            Dim Kept = File.ReadAllText(Path.Combine(Minecraft, "bin/minecraft.jar"))
            ' With "/missing" appended the download is expected to fail, leaving the previous jar
            ' in place, the progress bar at 0 and Label1 at "v2.0".
            MIRITRA.My.MySettings.Default.Item("DownloadServer") = "http://127.0.0.1:" & Port & "/missing"
            Run(F.Form.Button3, F.Form.BackgroundWorker3, "Rollback Minecraft", True)
            Assert.Equal(Kept, File.ReadAllText(Path.Combine(Minecraft, "bin/minecraft.jar")))
            Assert.Equal(0, F.Form.ProgressBar1.Value)
            Assert.Equal("v2.0", F.Form.Label1.Text)
        Finally
            ' The stub server is killed even when an assertion fails.
            Server.Kill()
        End Try
    End Sub

    ''' <summary>Writes each file under .minecraft with its own path as its text.</summary>
    Private Sub Write(ParamArray Files() As String)
        For Each Name In Files
            ' Parent folders are created first; for "options.txt" the parent is .minecraft itself.
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Minecraft, Name)))
            File.WriteAllText(Path.Combine(Minecraft, Name), Name)
        Next
    End Sub

    ''' <summary>Every file below a folder, by its relative path, with its text where it differs from the path.</summary>
    Private Shared Function Tree(Folder As String) As String()
        Return Directory.GetFiles(Folder, "*", SearchOption.AllDirectories).Select(
            Function(Name)
                ' Length + 1 skips the separator, e.g. ".../.minecraft/saves/World/level.dat"
                ' under ".../.minecraft" gives "saves/World/level.dat"; Folder must not end in a
                ' slash.
                Dim Relative = Name.Substring(Folder.Length + 1)
                Dim Text = File.ReadAllText(Name)
                ' A file whose text equals its relative path shows as the path alone; otherwise it
                ' shows as "path=text", so a file moved or changed by a job stands out.
                Return If(Text = Relative, Relative, Relative & "=" & Text)
            End Function).OrderBy(Function(Name) Name, StringComparer.Ordinal).ToArray()
    End Function

    Private Shared Function Listening(Port As Integer) As Boolean
        Try
            ' A connect that succeeds returns True and the client is disposed at once; a refused
            ' connect throws SocketException and gives False.
            Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                Return True
            End Using
        Catch Ex As Net.Sockets.SocketException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clicks a job's button, then the Meanwhile buttons while it runs, answers its question Yes
    ''' (Return on the default button) or No (Tab, then Return), after Yes the message that ends the
    ''' job, and waits for its worker to finish.
    ''' </summary>
    Private Sub Run(Button As Button, Worker As ComponentModel.BackgroundWorker, Title As String, Yes As Boolean, ParamArray Meanwhile() As Button)
        ' One Invoke on the UI thread clicks the job's button and then each Meanwhile button in
        ' order, before any question is answered.
        F.Form.Invoke(Sub() Array.ForEach({Button}.Concat(Meanwhile).ToArray(), Sub(Clicked) Clicked.PerformClick()))
        If Yes Then
            ' Return picks the default Yes; the second Answer waits for the message titled MIRITRA
            ' that ends the job.
            Answer(Title, "Return")
            Answer("MIRITRA", "Return")
        Else
            Answer(Title, "Tab Return")
        End If
        Dim Until = DateTime.Now.AddSeconds(30)
        Do While Worker.IsBusy AndAlso DateTime.Now < Until
            Thread.Sleep(100)
        Loop
        ' The loop waits up to 30 s for the worker, so this fails if the worker is still running
        ' then.
        Assert.False(Worker.IsBusy)
    End Sub

    Private Shared Sub Answer(Title As String, Keys As String)
        ' --sync blocks until a visible top-level window (--maxdepth 1) exists whose name matches
        ' the title exactly, anchored by ^ and $.
        Xdotool("search --sync --onlyvisible --maxdepth 1 --name ""^" & Title & "$""")
        ' The pause gives the dialog time to take keyboard focus before keys are sent.
        Thread.Sleep(500)
        ' The keys go to the focused window in sequence, so "Tab Return" moves to No and presses
        ' it.
        Xdotool("key " & Keys)
    End Sub

    Private Shared Sub Xdotool(Arguments As String)
        ' With UseShellExecute off, xdotool is started directly from PATH.
        Using Tool = Process.Start(New ProcessStartInfo("xdotool", Arguments) With {.UseShellExecute = False})
            ' If xdotool has not exited within 30 s, for instance while still searching, it is
            ' killed and the test fails with its arguments in the message.
            If Not Tool.WaitForExit(30000) Then
                Tool.Kill()
                Assert.Fail("no window for xdotool " & Arguments)
            End If
        End Using
    End Sub
End Class
