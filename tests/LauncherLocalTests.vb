Imports System.Reflection
Imports Launcher = ElsaNo.Emergency.ERSBerlin
Imports Microsoft.Win32

' The launcher's local jobs, through its own forms, behind the licence.
Public Class LauncherLocalTests

    ''' <summary>
    ''' This is the shared default settings instance, so values that tests write to it, such as
    ''' LastEM4Path, stay set for later tests in the same process.
    ''' </summary>
    Private Shared ReadOnly Settings As Launcher.My.MySettings = Launcher.My.MySettings.Default

    ''' <summary>A game folder with an original file, the game stand-in as ERS.exe and the mod's working copy.</summary>
    Friend Shared Function MakeGame() As String
        Dim Game As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Game, "Data"))
        ' The two copies of units.txt hold different texts, "original" and "mod", so a test can
        ' read which copy is in place.
        File.WriteAllText(Path.Combine(Game, "Data", "units.txt"), "original")
        File.Copy(Path.Combine(StandIns, "game", "ERS.exe"), Path.Combine(Game, "ERS.exe"))
        Directory.CreateDirectory(Path.Combine(Game, ".ERSUpdate", "Data"))
        Directory.CreateDirectory(Path.Combine(Game, ".ERSUpdate", ".svn"))
        File.WriteAllText(Path.Combine(Game, ".ERSUpdate", "Data", "units.txt"), "mod")
        ' The .svn folder lets tests check that it is never copied into the game folder.
        File.WriteAllText(Path.Combine(Game, ".ERSUpdate", ".svn", "wc.db"), "svn")
        ' Launcher forms then find this folder as the game path.
        Settings.LastEM4Path = Game
        Return Game
    End Function

    Friend Shared Sub Press(ByVal Target As Form, ByVal ButtonName As String)
        ' Runs the handler directly and synchronously, with Nothing as sender, without showing the
        ' form. If no method has that name, GetMethod returns Nothing and Invoke throws a
        ' NullReferenceException.
        Target.GetType().GetMethod(ButtonName & "_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Nothing, EventArgs.Empty})
    End Sub

    Friend Shared Sub SetStatus(ByVal Main As Launcher.Form1, ByVal Status As Launcher.Form1.ERSStatus)
        ' Writes the private status field so that the start button takes the branch for that
        ' status.
        GetType(Launcher.Form1).GetField("CurrentERSStatus", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Main, Status)
    End Sub

    <Fact>
    Public Sub StartWithTheModMergesAndStartsTheGameAndWithoutItRestores()
        MakeAI()
        ' Touching a control from another thread then throws, so any such access on the start path
        ' fails the test.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim Game As String = MakeGame()
        Dim Main As New Launcher.Form1
        SetStatus(Main, Launcher.Form1.ERSStatus.CurrentVersion)
        Press(Main, "KryptonButton2")
        Assert.Equal("mod", File.ReadAllText(Path.Combine(Game, "Data", "units.txt")))
        Assert.Equal("original", File.ReadAllText(Path.Combine(Game, ".ERSUpdateBackup", "Data", "units.txt")))
        Assert.False(Directory.Exists(Path.Combine(Game, ".svn")))
        ' With the mod, the mod file replaces the original, the original goes into
        ' .ERSUpdateBackup, .svn stays out, and the game starts with the argument SP.
        Assert.Equal("ERS.exe SP", GameStart(Game))
        ' The second option starts without the mod. The original is then restored, the backup
        ' folder removed, and the game started with no argument.
        Field(Main, "KryptonRadioButton2").Checked = True
        Press(Main, "KryptonButton2")
        Assert.Equal("original", File.ReadAllText(Path.Combine(Game, "Data", "units.txt")))
        Assert.False(Directory.Exists(Path.Combine(Game, ".ERSUpdateBackup")))
        Assert.Equal("ERS.exe", GameStart(Game))
    End Sub

    <Fact>
    Public Sub StartDialogThatCannotCopyOrRestoreSaysSoAndEndsWithoutOK()
        MakeAI()
        Control.CheckForIllegalCrossThreadCalls = True
        Dim Game As String = MakeGame()
        Directory.Delete(Path.Combine(Game, "Data"), True)
        ' A file named Data blocks both copying the mod in and restoring from the backup that is
        ' made next.
        File.WriteAllText(Path.Combine(Game, "Data"), "a file in the way")
        Directory.CreateDirectory(Path.Combine(Game, ".ERSUpdateBackup", "Data"))
        File.WriteAllText(Path.Combine(Game, ".ERSUpdateBackup", "Data", "units.txt"), "original")
        For Each WithMod As Boolean In {True, False}
            ' Seen holds one "title|text" entry per message box, and each box is answered OK.
            Using Answers As DialogWatcher = AnswerMessageBoxes("OK")
                Dim Dialog As New Launcher.Start(WithMod)
                Dialog.Show()
                ' Show doesn't block, so the test waits until the dialog hides itself.
                Assert.True(WaitFor(Function() Not Dialog.Visible))
                ' In both modes a failed copy must end with Abort and exactly one error box.
                Assert.Equal(DialogResult.Abort, Dialog.DialogResult)
                Assert.Equal("Spiel wird vorbereitet|Die Dateien konnten nicht kopiert werden.", Answers.Seen.Single())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ClosingTheStartDialogEarlyAsksFirst()
        MakeAI()
        Dim Dialog As New Launcher.Start(True)
        Dim Closing As MethodInfo = GetType(Launcher.Start).GetMethod("Start_FormClosing", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using Answers As DialogWatcher = AnswerMessageBoxes("No")
            Dim Early As New FormClosingEventArgs(CloseReason.UserClosing, False)
            ' Calls the closing handler directly, as if the user were closing the dialog.
            Closing.Invoke(Dialog, {Nothing, Early})
            ' Answering No keeps the dialog open.
            Assert.True(Early.Cancel)
            Assert.Equal("Abbrechen|Soll der Start wirklich abgebrochen werden?", Answers.Seen.Single())
        End Using
        Using Answers As DialogWatcher = AnswerMessageBoxes("Yes")
            Dim Early As New FormClosingEventArgs(CloseReason.UserClosing, False)
            Closing.Invoke(Dialog, {Nothing, Early})
            ' Answering Yes lets the close go ahead, with Cancel as the result.
            Assert.False(Early.Cancel)
            Assert.Equal(DialogResult.Cancel, Dialog.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsSaveTheCheckChoiceOnlyAfterAChange()
        MakeAI()
        ' Starting from False makes the second option checked and keeps the save button disabled
        ' until a change.
        Settings.CheckEveryStart = False
        Dim Dialog As New Launcher.Settings
        Dialog.Show()
        Assert.True(Field(Dialog, "KryptonRadioButton2").Checked)
        Assert.False(Field(Dialog, "KryptonButton2").Enabled)
        Field(Dialog, "KryptonRadioButton1").Checked = True
        Assert.True(Field(Dialog, "KryptonButton2").Enabled)
        Field(Dialog, "KryptonButton2").PerformClick()
        Assert.True(Settings.CheckEveryStart)
        ' Reload reads the stored values again, so True here proves that the save was persisted.
        Settings.Reload()
        Assert.True(Settings.CheckEveryStart)
        Dialog = New Launcher.Settings
        Dialog.Show()
        Assert.True(Field(Dialog, "KryptonRadioButton1").Checked)
        Assert.Equal("Einstellungen", Dialog.Text)
        Dialog.Close()
    End Sub

    <Fact>
    Public Sub SettingsResetExtractsTheOriginalsAndRemovesTheBackups()
        Dim AI As ApplicationInformation = MakeAI()
        Dim Game As String = MakeGame()
        ' The backup folder exists beforehand so the test can check that the reset removes it.
        Directory.CreateDirectory(Path.Combine(Game, ".ERSUpdateBackup", "Data"))
        Dim Dialog As New Launcher.Settings
        Dialog.Show()
        Using Answers As DialogWatcher = AnswerMessageBoxes("Yes")
            Press(Dialog, "KryptonButton3")
            ' The first line of the extracted file, Maps/berlin.txt and the removed backup show
            ' that the originals came back.
            Assert.Equal("Berlin fire brigade units (original game)", File.ReadAllLines(Path.Combine(Game, "Data", "units.txt"))(0))
            Assert.True(File.Exists(Path.Combine(Game, "Maps", "berlin.txt")))
            Assert.False(Directory.Exists(Path.Combine(Game, ".ERSUpdateBackup")))
            ' Points the program path into an empty folder, so the next reset fails, and its error
            ' box must be the last one seen.
            AI.CurrentEXEPath = Path.Combine(NewFolder(), "ElsaNoEmergencyERSBerlin.exe")
            Press(Dialog, "KryptonButton3")
            Assert.Equal("Fehler|Die Originaldateien konnten nicht wiederhergestellt werden.", Answers.Seen.Last())
        End Using
        Dialog.Close()
    End Sub

    <Fact>
    Public Sub AboutOpensWithItsTextsAndTheLanguageSwitchReachesOpenWindows()
        Dim AI As ApplicationInformation = MakeAI()
        Dim Startup As MethodInfo = GetType(Launcher.My.MyApplication).GetMethod("LanguageChanged", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Runs the application's language handler on each change, so that open windows are
        ' relabelled as in the running application.
        AddHandler AI.LanguageChanged, Sub() Startup.Invoke(Launcher.My.MyProject.Application, Nothing)
        Dim Window As New Launcher.About
        Window.Show()
        Assert.Equal("Über", Window.Text)
        Assert.Equal("Spielerinformationen", Field(Window, "KryptonLabel1").Text)
        ' Raises the link click with no link object; the test only needs it not to throw.
        Field(Window, "KryptonLinkLabel1").GetType().GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Field(Window, "KryptonLinkLabel1"), {New LinkLabelLinkClickedEventArgs(Nothing)})
        Dim Button As New KryptonDropButton
        AI.CurrentLanguage.AddLanguageDropDownButton(Button)
        Button.KryptonContextMenu.Items(0).Items.First(Function(Item) Item.Text = "English").PerformClick()
        Assert.Equal("About", Window.Text)
        Assert.Equal("Player information", Field(Window, "KryptonLabel1").Text)
        Field(Window, "KryptonButton1").PerformClick()
        Assert.False(Window.Visible)
    End Sub

    <Fact>
    Public Sub ProtectedGameFolderShowsTheMoveMessageInsteadOfInstalling()
        MakeAI()
        Dim Game As String = MakeGame()
        ' The folder is treated as protected; Finally resets the flag so later tests aren't
        ' affected.
        Launcher.My.MyProject.Application.UAC = True
        Try
            Dim Main As New Launcher.Form1
            SetStatus(Main, Launcher.Form1.ERSStatus.NotInstalled)
            Using Answers As DialogWatcher = AnswerMessageBoxes("No")
                Press(Main, "KryptonButton2")
                ' The box answered No must name the game folder, and no first-install form may be
                ' open afterwards.
                Assert.Contains(Game, Answers.Seen.Single())
            End Using
            Assert.Empty(Application.OpenForms.OfType(Of Launcher.FirstInstall))
        Finally
            Launcher.My.MyProject.Application.UAC = False
        End Try
    End Sub

    <Fact>
    Public Sub GameFolderIsFoundFromTheUninstallEntries()
        Const Uninstall As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall"
        Dim Game As String = NewFolder() & "/"
        Dim Others As New Dictionary(Of String, Object)
        ' Every existing uninstall entry is renamed, so that only the entry the test adds can
        ' match. The old names are kept so that Finally can put them back. This needs write access
        ' to HKLM.
        For Each Name As String In Registry.LocalMachine.OpenSubKey(Uninstall).GetSubKeyNames()
            Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey(Uninstall & "\" & Name, True)
                Others(Name) = Key.GetValue("DisplayName")
                Key.SetValue("DisplayName", "Another game")
            End Using
        Next
        Try
            ' With no matching entry, the path is an empty string.
            Assert.Equal("", Launcher.Emergency.GetEM4Path())
            Using Key As RegistryKey = Registry.LocalMachine.CreateSubKey(Uninstall & "\ERSBerlinTest")
                Key.SetValue("DisplayName", "Stars 4")
                Key.SetValue("UninstallString", Game)
            End Using
            ' The folder, including its trailing "/", comes back as the UninstallString stored.
            Assert.Equal(Game, Launcher.Emergency.GetEM4Path())
            Assert.False(Launcher.Emergency.IsInstalled)
            File.WriteAllText(Game & "em4.exe", "")
            ' The folder counts as installed only once em4.exe is in it.
            Assert.True(Launcher.Emergency.IsInstalled)
            Assert.True(Launcher.Emergency.IsInstalledInPath(Game))
            Assert.False(Launcher.Emergency.IsInstalledInPath(NewFolder() & "/"))
        Finally
            ' False makes the delete succeed quietly when the key is already gone.
            Registry.LocalMachine.DeleteSubKeyTree(Uninstall & "\ERSBerlinTest", False)
            For Each Other In Others
                Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey(Uninstall & "\" & Other.Key, True)
                    Key.SetValue("DisplayName", Other.Value)
                End Using
            Next
        End Try
    End Sub

    <Fact>
    Public Sub FolderSizeAndFileCountIncludeSubFolders()
        Dim Folder As String = NewFolder()
        File.WriteAllText(Path.Combine(Folder, "a.txt"), New String("a"c, 100))
        File.WriteAllText(Path.Combine(Folder, "b.txt"), New String("b"c, 250))
        Directory.CreateDirectory(Path.Combine(Folder, "sub", "deeper"))
        File.WriteAllText(Path.Combine(Folder, "sub", "deeper", "c.txt"), New String("c"c, 50))
        ' The text is ASCII written as UTF-8 without a byte order mark, so each character is one
        ' byte: 100 + 250 + 50 = 400 with subfolders and 350 without.
        Assert.Equal(400, Launcher.IOFunctions.GetDirectorySize(Folder, True))
        Assert.Equal(350, Launcher.IOFunctions.GetDirectorySize(Folder, False))
        Assert.Equal(3, Launcher.IOFunctions.CountFilesInDirectory(Folder, True))
        Assert.Equal(2, Launcher.IOFunctions.CountFilesInDirectory(Folder, False))
        ' A folder that doesn't exist gives 0 instead of throwing.
        Assert.Equal(0, Launcher.IOFunctions.CountFilesInDirectory(Path.Combine(Folder, "missing"), True))
    End Sub

End Class
