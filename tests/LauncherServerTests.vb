Imports System.Net
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Launcher = ElsaNo.Emergency.ERSBerlin

' End to end: the launcher's forms against the stand-in web server, SVN server and MariaDB.
Public Class LauncherServerTests

    ''' <summary>
    ''' Default repository address for ShowStatus; the update test also compares a checkout's
    ''' revision against its head revision.
    ''' </summary>
    Private Const Repository As String = "http://svn.mod-updates.example/svn/languages"
    ''' <summary>
    ''' Tests write the launcher's own settings object to set up each scenario. It is one shared
    ''' instance, so values carry over between tests, and each test sets what it relies on.
    ''' </summary>
    Private Shared ReadOnly Settings As Launcher.My.MySettings = Launcher.My.MySettings.Default

    ''' <summary>
    ''' Fills in user and password, clicks sign-in, then waits until either the form hides (success)
    ''' or a message box has been answered (failure). The form is returned in both cases so the
    ''' caller can tell which happened.
    ''' </summary>
    Private Shared Function SignIn(ByVal User As String, ByVal Password As String, ByVal Answers As DialogWatcher) As Launcher.Login
        Dim Form As New Launcher.Login
        Form.Show()
        Field(Form, "KryptonTextBox1").Text = User
        Field(Form, "KryptonTextBox2").Text = Password
        Field(Form, "KryptonButton2").PerformClick()
        WaitFor(Function() Not Form.Visible OrElse Answers.Seen.Count > 0)
        Return Form
    End Function

    ''' <summary>Form1 of a game folder, shown and with its status check done.</summary>
    Private Shared Function ShowStatus(ByVal Game As String, Optional ByVal SVNUrl As String = Repository) As Launcher.Form1
        ' The status check looks at the folder stored here, so it is set before the form is
        ' created.
        Settings.LastEM4Path = Game
        ' SVNUrl can be replaced per call. The update test passes an empty string to show the
        ' status without any repository address.
        Dim Main As New Launcher.Form1 With {.SVNUrl = SVNUrl, .RevisionURL = "http://updates.example/CurrentRevision.php"}
        Main.Show()
        ' Returns only once the status has left Checking, with a longer limit than usual. A check
        ' that never settles fails the test here.
        Assert.True(WaitFor(Function() Field(Main, "CurrentERSStatus") <> Launcher.Form1.ERSStatus.Checking, 60))
        Return Main
    End Function

    Private Shared Function Svn(ByVal Arguments As String) As String
        ' Only standard output is redirected. Reading it to the end before WaitForExit keeps a
        ' full pipe from blocking the child.
        Dim Info As New ProcessStartInfo("svn", Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Client As Process = Process.Start(Info)
            Dim Output As String = Client.StandardOutput.ReadToEnd()
            Client.WaitForExit()
            Return Output.Trim()
        End Using
    End Function

    ''' <summary>Runs the action with the web calls going to a listener here instead of the stand-in, and
    ''' returns the first line of the first request (for an https address, its CONNECT); that call then fails.</summary>
    Private Shared Function FirstRequestLine(ByVal Action As Action) As String
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint to build
        ' the proxy address.
        Dim Listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        ' The previous default proxy is restored in Finally, so later tests are not routed to a
        ' stopped listener.
        Dim Proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port)
        Try
            ' The accept is started before the action, and only the first connection is read.
            Dim Accepted As Threading.Tasks.Task(Of Sockets.TcpClient) = Listener.AcceptTcpClientAsync()
            Action()
            Assert.True(WaitFor(Function() Accepted.IsCompleted))
            Using Client As Sockets.TcpClient = Accepted.Result, Reader As New StreamReader(Client.GetStream())
                ' For an https address the client first sends CONNECT host:port to the proxy.
                ' Reading that one line shows whether TLS was used without decoding anything
                ' further.
                Return Reader.ReadLine()
            End Using
        Finally
            WebRequest.DefaultWebProxy = Proxy
            Listener.Stop()
        End Try
    End Function

    <Fact>
    Public Sub SignInAndStatusCheckSendTheirAccountsOnlyOverTls()
        ' The sign-in click must reach the login host on port 443. The unanswered proxy call then
        ' ends in the single message box that is counted.
        MakeAI()
        Using Answers As DialogWatcher = AnswerMessageBoxes("OK")
            Dim Form As New Launcher.Login
            Form.Show()
            Field(Form, "KryptonTextBox1").Text = "tester"
            Field(Form, "KryptonTextBox2").Text = "secret"
            Assert.StartsWith("CONNECT login-service.example:443 ", FirstRequestLine(Sub() Field(Form, "KryptonButton2").PerformClick()))
            Assert.True(WaitFor(Function() Answers.Seen.Count = 1))
            Form.Close()
        End Using
        Settings.LastEM4Path = NewFolder()
        Dim Revision As String = Path.Combine(NewFolder(), "revision.txt")
        File.WriteAllText(Revision, "3")
        ' RevisionURL names a local file holding 3. Even so, the first request made on Show is a
        ' CONNECT to the update host on port 443. When that call fails, the status settles on
        ' NoConnection.
        Dim Main As New Launcher.Form1 With {.RevisionURL = New Uri(Revision).AbsoluteUri}
        Assert.StartsWith("CONNECT updates.example:443 ", FirstRequestLine(Sub() Main.Show()))
        Assert.True(WaitFor(Function() Field(Main, "CurrentERSStatus") = Launcher.Form1.ERSStatus.NoConnection))
        Main.Close()
    End Sub

    <Fact>
    Public Sub SignInOpensTheMainWindowSavesTheAccountAndTracksIt()
        MakeAI()
        ' The stored account is cleared so that its saving by the sign-in can be observed.
        Settings.LastUsername = ""
        Settings.LastPW = ""
        ' Two seconds earlier than now, leaving a margin when comparing against the lastseen time
        ' written to the database.
        Dim Started As Date = Now.AddSeconds(-2)
        Using Answers As DialogWatcher = AnswerMessageBoxes("OK")
            Dim Form As Launcher.Login = SignIn("tester", "secret", Answers)
            Assert.False(Form.Visible)
            Assert.Empty(Answers.Seen)
        End Using
        Assert.True(Launcher.My.MyProject.Forms.Form1.Visible)
        Launcher.My.MyProject.Forms.Form1.Close()
        Assert.Equal("tester", Settings.LastUsername)
        Assert.NotEqual("", Settings.LastPW)
        ' The stored password must be set but must not contain the plain text. The next form still
        ' fills in "secret", so the stored value is turned back into the password on load.
        Assert.DoesNotContain("secret", Settings.LastPW)
        Dim Again As New Launcher.Login
        Again.Show()
        Assert.Equal("tester", Field(Again, "KryptonTextBox1").Text)
        Assert.Equal("secret", Field(Again, "KryptonTextBox2").Text)
        Again.Close()
        Using Connection As New MySqlConnection("server=127.0.0.1;user=tracking-db.example;password=<DB_PASSWORD>;database=emergency")
            Connection.Open()
            Dim Query As New MySqlCommand("SELECT IP, lastseen FROM login_tracking WHERE User = @User", Connection)
            Query.Parameters.AddWithValue("@User", "tester")
            ' The tracking row may be written after the form has closed, so the query is retried.
            ' Each reader is disposed inside the attempt because a connection allows only one open
            ' reader and the command runs again on it.
            Assert.True(WaitFor(Function()
                                    Using Row As MySqlDataReader = Query.ExecuteReader()
                                        Return Row.Read() AndAlso Row.GetString(0) = "127.0.0.1" AndAlso Row.GetDateTime(1) >= Started
                                    End Using
                                End Function))
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheErrorAndEnablesTheFields()
        MakeAI()
        Using Answers As DialogWatcher = AnswerMessageBoxes("OK")
            Dim Form As Launcher.Login = SignIn("tester", "wrong", Answers)
            Assert.True(WaitFor(Function() Answers.Seen.Count = 1))
            ' Recorded entries can carry a title before the text (see the title|text form checked
            ' later), so only the end is compared.
            Assert.EndsWith("Die Anmeldung ist fehlgeschlagen. Bitte prüfe Benutzer und Passwort.", Answers.Seen.Single())
            ' After the failure, the user and button controls must become enabled again and the
            ' form must stay visible.
            Assert.True(WaitFor(Function() Field(Form, "KryptonTextBox1").Enabled AndAlso Field(Form, "KryptonButton2").Enabled))
            Assert.True(Form.Visible)
            Form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SignInForTheControlCentreMergesTheModStartsItAndEnds()
        Dim Game As String = LauncherLocalTests.MakeGame()
        File.Copy(Path.Combine(StandIns, "game", "ERSLeitstelle.exe"), Path.Combine(Game, "ERSLeitstelle.exe"))
        ' The launcher runs as a child process with the game folder and --leitstelle. The mod's
        ' units.txt ("mod") must then be merged into the game's Data folder, and the
        ' control-centre executable started with --normal-graphic.
        Assert.Equal(137, RunChild("leitstelle """ & Game & """ --leitstelle", New StringBuilder))
        Assert.Equal("mod", File.ReadAllText(Path.Combine(Game, "Data", "units.txt")))
        Assert.Equal("ERSLeitstelle.exe --normal-graphic", GameStart(Game))
    End Sub

    <Fact>
    Public Sub NotInstalledModIsInstalledFromTheUpdateServer()
        MakeAI()
        Dim Game As String = NewFolder()
        Dim Client As New WebClient
        ' Counter value before the install; afterwards it must be exactly two higher.
        Dim HitsBefore As Integer = Client.DownloadString("http://www.downloads.example/emergency/inc/ws_hitupdate.php?ids=1")
        Dim Main As Launcher.Form1 = ShowStatus(Game)
        Assert.Equal(Launcher.Form1.ERSStatus.NotInstalled, Field(Main, "CurrentERSStatus"))
        Dim Archive As Long = New FileInfo(Path.Combine(StandIns, "www", "updates.example", "files", "ERSBerlin.7z")).Length
        ' With nothing installed, the size to download is the whole archive.
        Assert.Equal(Archive, Field(Main, "UpdateInfo").SizeTotal)
        Assert.True(Field(Main, "KryptonButton2").Visible)
        Dim Picture As Size
        ' Matches the FirstInstall dialog once its progress reaches 100. It records the banner's
        ' size, closes the dialog with KryptonButton1 and returns the status label text.
        Using Finished As New DialogWatcher(Function(F) TypeOf F Is Launcher.FirstInstall AndAlso Field(F, "ProgressBar1").Value = 100,
                                            Function(F)
                                                Picture = Field(F, "PictureBox1").Image.Size
                                                Field(F, "KryptonButton1").PerformClick()
                                                Return Field(F, "KryptonLabel3").Text
                                            End Function)
            LauncherLocalTests.Press(Main, "KryptonButton2")
            Assert.Equal("Installation abgeschlossen.", Finished.Seen.Single())
        End Using
        Assert.Equal(New Size(300, 60), Picture)
        Assert.Equal(Launcher.Form1.ERSStatus.CurrentVersion, Field(Main, "CurrentERSStatus"))
        Assert.Equal("Berlin fire brigade units", File.ReadAllLines(Path.Combine(Game, ".ERSUpdate", "Data", "units.txt"))(0))
        ' The fresh checkout must be at the repository's head revision.
        Assert.Equal(Svn("info --show-item revision " & Repository), Svn("info --show-item revision " & Path.Combine(Game, ".ERSUpdate")))
        Assert.Equal(HitsBefore + 2, CInt(Client.DownloadString("http://www.downloads.example/emergency/inc/ws_hitupdate.php?ids=1")))
        Main.Close()
    End Sub

    <Fact>
    Public Sub OlderModIsUpdatedFromTheRepositoryAndThenStarted()
        MakeAI()
        ' Any control access from a worker thread now throws, so the whole update path has to
        ' reach the controls from the UI thread.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim Game As String = LauncherLocalTests.MakeGame()
        Directory.Delete(Path.Combine(Game, ".ERSUpdate"), True)
        ' Checkout at revision 1 with the stored revision matching, so the check reports
        ' OlderVersion against later revisions.
        Svn("checkout -q -r 1 " & Repository & " " & Path.Combine(Game, ".ERSUpdate"))
        Settings.LastRevision = 1
        Settings.CheckEveryStart = True
        Dim Main As Launcher.Form1 = ShowStatus(Game)
        Assert.Equal(Launcher.Form1.ERSStatus.OlderVersion, Field(Main, "CurrentERSStatus"))
        Dim Info As Launcher.UpdateInfo = Field(Main, "UpdateInfo")
        ' Only files changed after revision 1 are listed: units.txt from r2 and list.txt from r3.
        Assert.Equal({"Data/units.txt", "Vehicles/list.txt"}, Info.Files.OrderBy(Function(F) F).ToArray())
        Dim ModFiles As String = Path.Combine(BinDir, "..", "..", "..", "..", "stubs", "mod")
        ' SizeTotal is the sum of those two files' sizes, taken from the r2 and r3 stub folders.
        Assert.Equal(New FileInfo(Path.Combine(ModFiles, "r2", "Data", "units.txt")).Length + New FileInfo(Path.Combine(ModFiles, "r3", "Vehicles", "list.txt")).Length, Info.SizeTotal)
        Assert.Contains("More units for Berlin", Info.Changes)
        Assert.Contains("Vehicle list", Info.Changes)
        Assert.DoesNotContain("Berlin units and map", Info.Changes)
        Dim LogShown As Boolean
        ' Once the update reports success, KryptonButton2 is clicked twice. LogShown holds only if
        ' the log box first appears with the change text and then hides again. KryptonButton1 then
        ' closes the dialog.
        Using Finished As New DialogWatcher(Function(F) TypeOf F Is Launcher.Install AndAlso Field(F, "KryptonLabel3").Text = "Das Update wurde installiert.",
                                            Function(F)
                                                Field(F, "KryptonButton2").PerformClick()
                                                LogShown = Field(F, "KryptonRichTextBox1").Visible AndAlso Field(F, "KryptonRichTextBox1").Text.Contains("Vehicle list")
                                                Field(F, "KryptonButton2").PerformClick()
                                                LogShown = LogShown AndAlso Not Field(F, "KryptonRichTextBox1").Visible
                                                Field(F, "KryptonButton1").PerformClick()
                                                Return F.Text
                                            End Function)
            LauncherLocalTests.Press(Main, "KryptonButton2")
            Assert.Single(Finished.Seen)
        End Using
        Assert.True(LogShown)
        Assert.Equal(Launcher.Form1.ERSStatus.CurrentVersion, Field(Main, "CurrentERSStatus"))
        Assert.Equal(3, Settings.LastRevision)
        Assert.Equal(Launcher.IOFunctions.CountFilesInDirectory(Path.Combine(Game, ".ERSUpdate"), True), Settings.LastFileCount)
        Assert.True(File.Exists(Path.Combine(Game, ".ERSUpdate", "Vehicles", "list.txt")))
        ' With the mod current, the same button starts the game. Before that, the updated list.txt
        ' is copied into the game folder.
        LauncherLocalTests.Press(Main, "KryptonButton2")
        Assert.Equal("HLF 20", File.ReadAllLines(Path.Combine(Game, "Vehicles", "list.txt"))(0))
        Assert.Equal("ERS.exe SP", GameStart(Game))
        Main.Close()
        Main = ShowStatus(Game)
        Assert.Equal(Launcher.Form1.ERSStatus.CurrentVersion, Field(Main, "CurrentERSStatus"))
        Main.Close()
        ' With CheckEveryStart off and a check just recorded, the status must still come out as
        ' CurrentVersion even with no repository address.
        Settings.CheckEveryStart = False
        Settings.LastCheck = Now
        Main = ShowStatus(Game, SVNUrl:="")
        Assert.Equal(Launcher.Form1.ERSStatus.CurrentVersion, Field(Main, "CurrentERSStatus"))
        Main.Close()
    End Sub

    <Fact>
    Public Sub StatusListsChangedFilesOnlyAndEndsWhenTheStoredRevisionIsNewer()
        MakeAI()
        Dim Tree As String = NewFolder(), Store As String = NewFolder()
        File.WriteAllText(Path.Combine(Tree, "readme.txt"), "top")
        Directory.CreateDirectory(Path.Combine(Tree, "Data", "Sub"))
        File.WriteAllText(Path.Combine(Tree, "Data", "Sub", "deep.txt"), "deep")
        ' Builds a local repository whose single revision holds readme.txt and the nested
        ' Data/Sub/deep.txt. It is checked out, and then only readme.txt is changed locally.
        Process.Start("svnadmin", "create " & Store).WaitForExit()
        Svn("import -q -m tree " & Tree & " file://" & Store)
        Dim Game As String = LauncherLocalTests.MakeGame()
        Directory.Delete(Path.Combine(Game, ".ERSUpdate"), True)
        Svn("checkout -q file://" & Store & " " & Path.Combine(Game, ".ERSUpdate"))
        File.WriteAllText(Path.Combine(Game, ".ERSUpdate", "readme.txt"), "changed")
        Settings.CheckEveryStart = True
        ' Both stored revisions, 3 and 5, are above the repository's only revision. In each case
        ' the status is OlderVersion and the list holds just the locally changed readme.txt, never
        ' the unchanged nested file.
        For Each Stored As Integer In {3, 5}
            Settings.LastRevision = Stored
            Dim Main As Launcher.Form1 = ShowStatus(Game, "file://" & Store)
            Assert.Equal(Launcher.Form1.ERSStatus.OlderVersion, Field(Main, "CurrentERSStatus"))
            Assert.Equal({"readme.txt"}, Field(Main, "UpdateInfo").Files)
            Main.Close()
        Next
    End Sub

    <Fact>
    Public Sub FirstInstallReportsAFailedDownloadAndFinishesWithoutTheHitCounter()
        Dim AI As ApplicationInformation = MakeAI()
        Dim Game As String = NewFolder()
        Settings.LastEM4Path = Game
        Dim Archive As String = Path.Combine(StandIns, "www", "updates.example", "files", "ERSBerlin.7z")
        Dim Info As New Launcher.UpdateInfo With {.SizeTotal = New FileInfo(Archive).Length, .Files = New List(Of String)}
        ' Starts without a 1.7z in the application data folder; the name matches the "1" passed to
        ' the dialog.
        File.Delete(Path.Combine(AI.AppDataDir, "1.7z"))
        ' First pass uses a missing archive address, second pass the real one.
        For Each Download As String In {Archive & ".missing", Archive}
            Dim Dialog As New Launcher.FirstInstall(Info, "1", "mirror", New Uri(Download).AbsoluteUri, "http://updates.example/files/banner.png", "", False)
            Dim Proxy As IWebProxy = WebRequest.DefaultWebProxy
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9") 'the hit counter cannot be reached
            Try
                ' Waits until the dialog's button reads Close, then clicks it and returns the
                ' status label.
                Using Ended As New DialogWatcher(Function(F) F Is Dialog AndAlso Field(F, "KryptonButton1").Text = "Close",
                                                 Function(F)
                                                     Field(F, "KryptonButton1").PerformClick()
                                                     Return Field(F, "KryptonLabel3").Text
                                                 End Function)
                    Dim Result As DialogResult = Dialog.ShowDialog()
                    Assert.Equal(If(Download = Archive, "Installation abgeschlossen.", "Der Download ist fehlgeschlagen."), Ended.Seen.Single())
                    Assert.Equal(If(Download = Archive, DialogResult.OK, DialogResult.Cancel), Result)
                End Using
            Finally
                WebRequest.DefaultWebProxy = Proxy
            End Try
            ' The mod's units.txt appears under .ERSUpdate only after the successful pass.
            Assert.Equal(Download = Archive, File.Exists(Path.Combine(Game, ".ERSUpdate", "Data", "units.txt")))
        Next
    End Sub

    <Fact>
    Public Sub UpdateThatCannotCreateOrCheckOutShowsTheErrorAndEnds()
        MakeAI()
        Dim Game As String = LauncherLocalTests.MakeGame()
        Dim Broken As String = NewFolder()
        ' A plain file named .ERSUpdate takes the place of the update folder.
        File.WriteAllText(Path.Combine(Broken, ".ERSUpdate"), "a file in the way")
        ' Both the blocked folder and a prepared game folder must end with Abort, after exactly
        ' one connection-error message box.
        For Each Folder As String In {Broken, Game}
            Settings.LastEM4Path = Folder
            Using Answers As DialogWatcher = AnswerMessageBoxes("OK"),
                  Ended As New DialogWatcher(Function(F) TypeOf F Is Launcher.Install AndAlso Field(F, "KryptonLabel3").Text = "Abgebrochen.",
                                             Function(F)
                                                 Field(F, "KryptonButton1").PerformClick()
                                                 Return F.Text
                                             End Function)
                Dim Dialog As New Launcher.Install(New Launcher.UpdateInfo With {.Files = New List(Of String) From {"Data/units.txt"}}, "", False)
                Assert.Equal(DialogResult.Abort, Dialog.ShowDialog())
                Assert.Equal("Verbindungsfehler|Das Update konnte nicht geladen werden.", Answers.Seen.Single())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub UpdateWithoutFilesShowsItsErrorAndEnds()
        MakeAI()
        ' The question is answered No, so the dialog ends with Abort without going on to the
        ' download page.
        Using Answers As DialogWatcher = AnswerMessageBoxes("No")
            Dim Dialog As New Launcher.Install(New Launcher.UpdateInfo With {.Files = New List(Of String)}, "", False)
            Assert.Equal(DialogResult.Abort, Dialog.ShowDialog())
            Assert.Equal("Keine Dateien|Es gibt keine Dateien zu aktualisieren. Möchtest du die Downloadseite öffnen?", Answers.Seen.Single())
        End Using
    End Sub

End Class
