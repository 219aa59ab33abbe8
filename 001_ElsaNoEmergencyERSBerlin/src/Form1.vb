' Checks in the background whether the game mod in the folder stored in LastEM4Path is installed,
' current or outdated, then lets the user start, install or update it from one button. DoWork
' either trusts cached settings or lists the SVN repository and compares it with the local
' ".ERSUpdate" folder; with no working copy it asks the revision server instead. It sends its
' result as a ReportProgress code: 96, 97, 98, 99 or 100. ProgressChanged turns that code into
' CurrentERSStatus and label text on the UI thread. KryptonButton2_Click then picks a launch,
' FirstInstall or Install based on that status, using the UpdateInfo and server fields the worker
' filled in.
Imports System.Threading
Imports System.Net
Imports System.IO
Imports SharpSvn
Imports System.Collections.ObjectModel

Public Class Form1
    ''' <summary>
    ''' Starts as Checking and is changed only in ProgressChanged and after a successful install;
    ''' CheckButton2 reads it to decide whether KryptonButton2 is visible and what it says.
    ''' </summary>
    Dim CurrentERSStatus As ERSStatus = ERSStatus.Checking
    Dim UpdateInfo As New UpdateInfo
    ''' <summary>
    ''' Written on the worker thread, either from the revision download or from the last numeric
    ''' field of the server reply, and read later on the UI thread when saving LastRevision; it
    ''' stays -1 if neither source answered.
    ''' </summary>
    Dim CurrentRevision As Long = -1
    ''' <summary>
    ''' SVNUrl and RevisionURL have to hold usable addresses before Form1_Load starts the worker,
    ''' because DoWork downloads RevisionURL and LoadAllData lists and logs SVNUrl.
    ''' </summary>
    Public SVNUrl As String = ""
    Public RevisionURL As String = ""
    Public Changes As String = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
    Dim TBM As Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager
    ''' <summary>
    ''' Set by whichever runs first, Form1_Shown or the first ProgressChanged, so that the taskbar
    ''' is set to indeterminate only if no result has arrived yet.
    ''' </summary>
    Dim Loaded = False
    ''' <summary>
    ''' Filled by LoadLanguage and shown by LoadAllData while the SVN listing runs;
    ''' ChangesInRevision becomes the prefix of each entry in the change text.
    ''' </summary>
    Dim CountDLSize As String = ""
    Dim ChangesInRevision As String = ""
    ''' <summary>
    ''' These six fields are filled from the revision server reply in DoWork and passed on to
    ''' FirstInstall; each is assigned only while it is still empty, so one run of the worker fills
    ''' each of them once.
    ''' </summary>
    Dim DownloadID As String = ""
    Dim MirrorID As String = ""
    Dim Servername As String = ""
    Dim URL As String = ""
    Dim PicSrc As String = ""
    Dim PicURL As String = ""
    ''' <summary>
    ''' The numeric values are not used directly; the worker's progress codes 96 to 100 are turned
    ''' into these states in ProgressChanged.
    ''' </summary>
    Public Enum ERSStatus
        Checking = 0
        CurrentVersion = 1
        OlderVersion = 2
        NotInstalled = 3
        NoConnection = 4
    End Enum

    ''' <summary>
    ''' Sets all user-visible texts from the current language and then calls CheckButton2 so that
    ''' the action button caption also follows the new language.
    ''' </summary>
    Public Sub LoadLanguage()
        KryptonLabel1.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
        KryptonLabel4.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
        KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
        CountDLSize = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
        ChangesInRevision = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
        CheckButton2()
    End Sub

    ''' <summary>
    ''' Used by Wait: the thread blocks inside this kernel call for the given number of
    ''' milliseconds.
    ''' </summary>
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Long, ByVal dwMilliseconds As Long) As Long

    Private Sub KryptonButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the community event page in the default browser; any failure to start the browser is
    ''' ignored.
    ''' </summary>
    Private Sub KryptonLinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start("http://community.example/event")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' One handler for both radio buttons, so that switching mode always refreshes the action
    ''' button at once.
    ''' </summary>
    Private Sub KryptonRadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonRadioButton1.CheckedChanged, KryptonRadioButton2.CheckedChanged
        CheckButton2()
    End Sub
    ''' <summary>
    ''' With the second radio button checked, the button is always shown. Otherwise it stays hidden
    ''' while checking or without a connection, and for every other state it is shown with a caption
    ''' that fits the state.
    ''' </summary>
    Private Function CheckButton2()
        If KryptonRadioButton2.Checked = True Then
            KryptonButton2.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonButton2.Show()
        Else
            ' Checking and NoConnection both hide the button, since no action can be chosen
            ' without a result.
            If CurrentERSStatus = ERSStatus.Checking Then
                KryptonButton2.Hide()
            ElseIf CurrentERSStatus = ERSStatus.CurrentVersion Then
                KryptonButton2.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                KryptonButton2.Show()
            ElseIf CurrentERSStatus = ERSStatus.NoConnection Then
                KryptonButton2.Hide()
            Else
                KryptonButton2.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                KryptonButton2.Show()
            End If
        End If
    End Function
    ''' <summary>
    ''' Runs on the worker thread and touches the UI only through ReportProgress or Invoke. Result
    ''' codes: 100 means up to date, 99 means an update was found (with UpdateInfo), 98 means not
    ''' installed (with the size from the server), 97 means an error or no connection (with an
    ''' Exception), and 96 means the check failed but ERS.exe exists.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim ModPath As String = My.Settings.LastEM4Path
        Dim ERSDir As String = ModPath & "\.ERSUpdate"

        Dim eSVN As New SharpSvn.SvnClient
        eSVN.Authentication.DefaultCredentials = New System.Net.NetworkCredential("USERNAME", "PASSWORD")
        Dim CheckOK As Boolean = True
        ' When no network is available, CheckOK stays False and nothing at all is reported, so the
        ' form stays in the Checking state.
        If My.Computer.Network.IsAvailable = False Then CheckOK = False
        If CheckOK = True Then
            Dim WebC As New WebClient
            Try
                ' The revision page must return only a number; any other text makes Convert throw,
                ' which jumps to the Catch below.
                CurrentRevision = Convert.ToInt64(WebC.DownloadString(RevisionURL))
                ' Three cases follow: a working copy with a .svn folder is compared file by file,
                ' while a missing .svn folder or a missing .ERSUpdate folder both lead to asking
                ' the revision server.
                If Directory.Exists(ERSDir) Then
                    If Directory.Exists(ERSDir & "\.svn") Then
                        If CheckOK = True Then
                            Dim ModData = IOFunctions.CountFilesInDirectory(ERSDir, True)
                            Dim AllOk = False
                            ' The cached result is trusted only when checking on every start is
                            ' off, the last check was less than 7 days ago, and the file count is
                            ' unchanged. Example: a check 3 days ago with 120 files then and now
                            ' skips the SVN listing.
                            If My.Settings.CheckEveryStart = False Then
                                If My.Settings.LastEM4Path = ModPath Then
                                    If DateDiff(DateInterval.Day, My.Settings.LastCheck, Now) < 7 Then
                                        If My.Settings.LastFileCount = ModData Then
                                            AllOk = True
                                        End If
                                    End If
                                End If
                            End If
                            ' A revision that differs from the saved one always forces a full
                            ' comparison. Example: saved 50 but server 51 means LoadAllData runs
                            ' even within the 7 days.
                            If My.Settings.LastRevision <> CurrentRevision Then
                                AllOk = False
                            End If
                            If AllOk = True Then
                                'Alles OK
                                '99% testing, 100%-Check OK
                                'Report 100
                                BackgroundWorker1.ReportProgress(100)
                            Else
                                ' Passes the .ERSUpdate folder, not the mod folder, as the local
                                ' root that repository paths are matched against.
                                Dim Info As UpdateInfo = LoadAllData(ERSDir)
                                ' An empty file list means every remote file exists locally with
                                ' the same size, so the copy counts as current.
                                If Info.Files.Count = 0 Then
                                    'No Update. YEAH.
                                    'Report 100
                                    BackgroundWorker1.ReportProgress(100)
                                Else
                                    'Update Found!
                                    'Report 99 with Info
                                    BackgroundWorker1.ReportProgress(99, Info)
                                End If
                            End If
                        Else
                            BackgroundWorker1.ReportProgress(100)
                        End If
                    Else
                        If CheckOK = True Then
                            ' The server is queried with a 2000 ms timeout; a timeout or HTTP
                            ' error throws and is handled by the Catch below.
                            Dim Request As HttpWebRequest = WebRequest.Create("https://updates.example/Revision.php?Username=USERNAME&Password=PASSWORD")
                            Request.Method = "GET"
                            Request.ContentType = ""
                            Request.ContentLength = 0
                            Request.Timeout = 2000
                            Dim Response As HttpWebResponse = Request.GetResponse()
                            Dim dataStream As Stream = Response.GetResponseStream()
                            Dim reader As StreamReader = New StreamReader(dataStream, System.Text.Encoding.Default)
                            Dim responseFromServer As String = reader.ReadToEnd()
                            ' Clean up the streams.
                            reader.Close()
                            dataStream.Close()
                            Response.Close()
                            ' Fewer than 4 characters cannot hold the expected fields, so the
                            ' reply is reported as a connection error.
                            If responseFromServer.Length < 4 Then
                                'Error Reporting!
                                BackgroundWorker1.ReportProgress(97, New Exception("Error Connection. No Revision Info returned."))
                            Else
                                'Aproved. Loading Data
                                Dim SizeTotal As Long = 0
                                ' The fields are separated by semicolons and filled in a fixed
                                ' order, skipping empty pieces. Example: "12;3;a;b;c;d;e;57" gives
                                ' DownloadID "12" and MirrorID "3". The next five fields are
                                ' decoded from Base64 into Servername, URL, PicSrc, PicURL and
                                ' SizeTotal, and "57" becomes CurrentRevision.
                                For Each Data As String In responseFromServer.Split(CChar(";"))
                                    If Not Data = "" Then
                                        If DownloadID = "" Then
                                            DownloadID = Data
                                        ElseIf MirrorID = "" Then
                                            MirrorID = Data
                                        ElseIf Servername = "" Then
                                            Servername = base64Decode(Data)
                                        ElseIf URL = "" Then
                                            URL = base64Decode(Data)
                                        ElseIf PicSrc = "" Then
                                            PicSrc = base64Decode(Data)
                                        ElseIf PicURL = "" Then
                                            PicURL = base64Decode(Data)
                                        ElseIf SizeTotal = 0 Then
                                            ' If the decoded size is 0, SizeTotal stays 0 and the
                                            ' next field is again read as the size instead of the
                                            ' revision.
                                            SizeTotal = Convert.ToInt64(base64Decode(Data))
                                        Else
                                            ' Every field after the size goes here, so with
                                            ' several extra fields the last one decides the
                                            ' revision.
                                            CurrentRevision = Convert.ToInt32(Data)
                                        End If
                                    End If
                                Next
                                ' The file list and change text stay empty, because a fresh
                                ' install takes everything; only the total size from the server is
                                ' sent with code 98.
                                Dim Info As New UpdateInfo
                                Info.Changes = ""
                                Info.Files = New List(Of String)

                                Info.SizeTotal = SizeTotal
                                BackgroundWorker1.ReportProgress(98, Info)
                            End If
                        Else
                            BackgroundWorker1.ReportProgress(97, New Exception("No Connection."))
                        End If
                    End If
                Else
                    If CheckOK = True Then
                        ' Same server query and parsing as in the branch above, used when the
                        ' .ERSUpdate folder does not exist at all.
                        Dim Request As HttpWebRequest = WebRequest.Create("https://updates.example/Revision.php?Username=USERNAME&Password=PASSWORD")
                        Request.Method = "GET"
                        Request.ContentType = ""
                        Request.ContentLength = 0
                        Request.Timeout = 2000
                        Dim Response As HttpWebResponse = Request.GetResponse()
                        Dim dataStream As Stream = Response.GetResponseStream()
                        Dim reader As StreamReader = New StreamReader(dataStream, System.Text.Encoding.Default)
                        Dim responseFromServer As String = reader.ReadToEnd()
                        ' Clean up the streams.
                        reader.Close()
                        dataStream.Close()
                        Response.Close()
                        If responseFromServer.Length < 4 Then
                            'Error Reporting!
                            BackgroundWorker1.ReportProgress(97, New Exception("Error Connection. No Revision Info returned."))
                        Else
                            'Aproved. Loading Data
                            Dim SizeTotal As Long = 0
                            For Each Data As String In responseFromServer.Split(CChar(";"))
                                If Not Data = "" Then
                                    If DownloadID = "" Then
                                        DownloadID = Data
                                    ElseIf MirrorID = "" Then
                                        MirrorID = Data
                                    ElseIf Servername = "" Then
                                        Servername = base64Decode(Data)
                                    ElseIf URL = "" Then
                                        URL = base64Decode(Data)
                                    ElseIf PicSrc = "" Then
                                        PicSrc = base64Decode(Data)
                                    ElseIf PicURL = "" Then
                                        PicURL = base64Decode(Data)
                                    ElseIf SizeTotal = 0 Then
                                        SizeTotal = Convert.ToInt64(base64Decode(Data))
                                    Else
                                        CurrentRevision = Convert.ToInt32(Data)
                                    End If
                                End If
                            Next
                            Dim Info As New UpdateInfo
                            Info.Changes = ""
                            Info.Files = New List(Of String)

                            Info.SizeTotal = SizeTotal
                            BackgroundWorker1.ReportProgress(98, Info)
                        End If
                    Else
                        BackgroundWorker1.ReportProgress(97, New Exception("No Connection."))
                    End If
                End If
            Catch ex As Exception
                ' In debug mode the error is written to a text file in the working directory
                ' before it is reported.
                If My.Application.DebugMode Then
                    File.WriteAllText("DownloadRevisionError.txt", ex.Message & vbNewLine & ex.StackTrace)
                End If
                ' If the game executable is already in the update folder, a failed check is
                ' treated as current (96) so the game can still be started; otherwise the
                ' exception goes out with code 97.
                If File.Exists(ERSDir & "\ERS.exe") Then
                    BackgroundWorker1.ReportProgress(96)
                Else
                    BackgroundWorker1.ReportProgress(97, ex)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It builds the list of files to download from the repository
    ''' listing and collects the log messages of up to the last ten revisions into
    ''' UpdateInfo.Changes.
    ''' </summary>
    Private Function LoadAllData(ByVal ModPath As String) As UpdateInfo
        ' Invoke is needed because this runs on the worker thread and the label belongs to the UI
        ' thread.
        KryptonLabel1.Invoke(Sub() KryptonLabel1.Text = CountDLSize)
        Dim Files As New List(Of String)
        Dim Size As Long = 0
        Try
            Dim eSVN = New SvnClient
            eSVN.Authentication.DefaultCredentials = New System.Net.NetworkCredential("USERNAME", "PASSWORD")
            Dim p As SharpSvn.SvnListArgs
            p = New SharpSvn.SvnListArgs
            p.Depth = SvnDepth.Infinity
            p.RetrieveLocks = False
            ' Asks only for size and kind, which is all the comparison below uses; Infinity lists
            ' the whole tree recursively.
            p.RetrieveEntries = SvnDirEntryItems.Size Or SvnDirEntryItems.Kind

            Dim c As Collection(Of SharpSvn.SvnListEventArgs)
            c = New Collection(Of SharpSvn.SvnListEventArgs)
            Dim lBool As Boolean = eSVN.GetList(New SharpSvn.SvnUriTarget(SVNUrl), p, c)
            For Each item In c
                If item.Entry.NodeKind = SvnNodeKind.File Then
                    ' A remote file is queued when it is missing locally or its local length
                    ' differs from the repository size. Example: remote 2000 bytes and local 1500
                    ' adds the file and 2000 to Size. Equal sizes are taken as up to date without
                    ' looking at the content.
                    If File.Exists(ModPath & "\" & item.Path) Then
                        Dim fi As New IO.FileInfo(ModPath & "\" & item.Path)
                        If Not fi.Length = item.Entry.FileSize Then
                            Size += item.Entry.FileSize
                            Files.Add(item.Path)
                        End If
                    Else
                        Size += item.Entry.FileSize
                        Files.Add(item.Path)
                    End If
                End If
            Next

            ' RC is the newest revision and OC the last installed one; only revisions above OC are
            ' logged.
            Dim RC As Long = CurrentRevision
            Dim OC As Long = Convert.ToInt64(My.Settings.LastRevision)
            ' The log is limited to 10 revisions. Example: RC 57 and OC 40 sets OC to 47, so
            ' revisions 57 down to 48 are read.
            If RC - OC > 10 Then
                OC = CurrentRevision - 10
            End If
            Dim loopCount As Long = RC
            Dim out = ""
            ' If OC is equal to or greater than RC, the loop does not run and the change text
            ' stays empty.
            While loopCount > OC
                Try
                    Dim logItems = New Collection(Of SvnLogEventArgs)
                    Dim logArgs = New SvnLogArgs
                    ' Each revision is fetched alone, so a failing revision is logged in debug
                    ' mode and skipped without losing the others.
                    logArgs.Range = New SvnRevisionRange(loopCount, loopCount)
                    eSVN.GetLog(New System.Uri(SVNUrl), logArgs, logItems)
                    For Each item In logItems
                        ' Messages made only of "!" characters are left out; "!" is also the
                        ' separator between the prefix and the revision number in the output.
                        If Not item.LogMessage.Replace("!", "") = "" Then
                            ' Each entry is prefix, "!", revision, tab, message, tab, in order
                            ' from newest to oldest.
                            out &= ChangesInRevision & "!" & loopCount.ToString & vbTab & item.LogMessage & vbTab
                        End If
                    Next
                Catch ex As Exception
                    If My.Application.DebugMode Then
                        File.WriteAllText("DownloadLog-Error.txt", ex.Message & vbNewLine & ex.StackTrace)
                    End If
                End Try
                loopCount -= 1
            End While

            eSVN.Dispose()
            Dim UpdateData As New UpdateInfo
            UpdateData.Files = Files
            UpdateData.SizeTotal = Size
            UpdateData.Changes = out
            LoadAllData = UpdateData
        Catch ex As Exception
            If My.Application.DebugMode Then
                File.WriteAllText("DownloadData-Error.txt", ex.Message & vbNewLine & ex.StackTrace)
            End If
            ' Errors in the listing are passed to the application's exception handler and are not
            ' turned into a progress code here.
            My.Application.AI.HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs on the UI thread for each code from DoWork; every code ends the taskbar progress and
    ''' sets Loaded, so Form1_Shown will not switch it back to indeterminate.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then
            TBM = Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance
            TBM.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.NoProgress)
            Loaded = True
        End If
        ' 97 means there is no usable result: the status becomes NoConnection, which hides the
        ' action button unless the second radio button is checked.
        If e.ProgressPercentage = 97 Then
            'No Connection
            CurrentERSStatus = ERSStatus.NoConnection
            KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel5.Show()
            KryptonLabel6.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel6.Show()
            KryptonLabel1.Hide()
            PictureBox2.Hide()
            CheckButton2()
        ElseIf e.ProgressPercentage = 96 Then
            CurrentERSStatus = ERSStatus.CurrentVersion
            KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel5.Show()
            KryptonLabel6.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel6.Show()
            KryptonLabel1.Hide()
            PictureBox2.Hide()
            CheckButton2()
        ElseIf e.ProgressPercentage = 98 Then
            'Not Installed
            CurrentERSStatus = ERSStatus.NotInstalled
            ' The UpdateInfo passed with 98 or 99 is stored on the form because
            ' KryptonButton2_Click hands it to the install dialogs later.
            Me.UpdateInfo = CType(e.UserState, UpdateInfo)
            KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel5.Show()
            KryptonLabel6.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown") & "!" & GetFileSize(Me.UpdateInfo.SizeTotal)
            KryptonLabel6.Show()
            KryptonLabel1.Hide()
            PictureBox2.Hide()
            CheckButton2()
        ElseIf e.ProgressPercentage = 99 Then
            'Testing
            CurrentERSStatus = ERSStatus.OlderVersion
            Me.UpdateInfo = CType(e.UserState, UpdateInfo)
            KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel5.Show()
            KryptonLabel6.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown") & "!" & GetFileSize(Me.UpdateInfo.SizeTotal)
            KryptonLabel6.Show()
            KryptonLabel1.Hide()
            PictureBox2.Hide()
            CheckButton2()
        ElseIf e.ProgressPercentage = 100 Then
            'Daten Aktuallisieren.
            If My.Settings.LastCheck = New DateTime(2010, 12, 1) Then
                ' The check cache (time, file count, revision) is written only while LastCheck
                ' still holds the exact default date compared above.
                Dim ModPath As String = My.Settings.LastEM4Path
                Dim ERSDir As String = ModPath & "\.ERSUpdate"

                Dim ModData = IOFunctions.CountFilesInDirectory(ERSDir, True)
                ' These three values are exactly what DoWork compares next time to skip the SVN
                ' listing.
                My.Settings.LastCheck = (Now)
                My.Settings.LastFileCount = ModData
                My.Settings.LastRevision = CurrentRevision
                My.Settings.Save()
            End If
            'UPDATE DONE
            CurrentERSStatus = ERSStatus.CurrentVersion
            KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel5.Show()
            KryptonLabel6.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel6.Show()
            KryptonLabel7.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
            KryptonLabel7.Show()
            KryptonLabel1.Hide()
            PictureBox2.Hide()
            CheckButton2()
        End If
    End Sub
    ''' <summary>
    ''' Picks the largest unit below which the size fits and rounds to two decimals. Example:
    ''' 1572864 gives "1.5 MB" (the decimal sign follows the current culture), and 1048575 gives
    ''' "1024 KB" because of rounding.
    ''' </summary>
    Private Function GetFileSize(ByVal Size As Long) As String
        If Size < 1024 Then
            Return Size.ToString & " byte"
        ElseIf Size < 1048576 Then
            Dim NewSize = Math.Round(Size / 1024, 2)
            Return NewSize.ToString & " KB"
        ElseIf Size < 1073741824 Then
            Dim NewSize = Math.Round(Size / 1048576, 2)
            Return NewSize.ToString & " MB"
        Else
            Dim NewSize = Math.Round(Size / 1073741824, 2)
            Return NewSize.ToString & " GB"
        End If
    End Function
    ''' <summary>
    ''' Texts and the language button are set up before the worker starts, because the worker reads
    ''' CountDLSize and ChangesInRevision.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadLanguage()
        My.Application.AI.CurrentLanguage.AddLanguageDropDownButton(Me.KryptonDropButton1)
        If My.Application.DebugMode = True Then
            Me.Text = "Debug Mode Active"
        End If
        ' The whole check runs off the UI thread; its result arrives only through ProgressChanged.
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub KryptonButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton3.Click
        About.ShowDialog()
    End Sub

    Private Sub KryptonButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton4.Click
        Settings.ShowDialog()
    End Sub

    ''' <summary>
    ''' The first radio button starts, installs or updates the mod, depending on CurrentERSStatus;
    ''' the second one only starts the game through the Start dialog without parameters.
    ''' </summary>
    Private Sub KryptonButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton2.Click
        If KryptonRadioButton1.Checked = True Then
            ' CurrentVersion shows Start(True), then runs ERSAI.exe if present and otherwise
            ' ERS.exe with the argument "SP".
            If CurrentERSStatus = ERSStatus.CurrentVersion Then
                'Start
                Dim NewStart As New Start(True)
                If NewStart.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If File.Exists(My.Settings.LastEM4Path & "\ERSAI.exe") Then
                        'ERSAI
                        Process.Start(My.Settings.LastEM4Path & "\ERSAI.exe", "")
                    ElseIf File.Exists(My.Settings.LastEM4Path & "\ERS.exe") Then
                        'ERS
                        Process.Start(My.Settings.LastEM4Path & "\ERS.exe", "SP")
                    End If
                End If
            ElseIf CurrentERSStatus = ERSStatus.NotInstalled Then
                ' With UAC active, an install is not run from this copy. ERSBerlin only shows the
                ' message, while any other assembly offers to start ERSBerlin.exe two folders up
                ' and then ends its own process.
                If My.Application.UAC Then
                    If My.Application.Info.AssemblyName = "ERSBerlin" Then
                        MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown").Replace("%ERSDIR%", My.Settings.LastEM4Path), My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        If MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown").Replace("%ERSDIR%", My.Settings.LastEM4Path), My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Try
                                ' The new process is started before this one is killed, so a
                                ' failed start leaves the current window open; errors are ignored.
                                Process.Start(My.Application.Info.DirectoryPath & "\..\..\ERSBerlin.exe")
                                Process.GetCurrentProcess.Kill()
                            Catch
                            End Try
                        End If
                    End If
                Else
                    ' A first install needs the server fields read in DoWork; the UpdateInfo here
                    ' holds only the total size.
                    Dim Install As New FirstInstall(UpdateInfo, DownloadID, Servername, URL, PicSrc, PicURL, My.Application.DebugMode)
                    ' Only a confirmed install saves the revision and marks the state as current.
                    ' Cancelling a first install closes the form.
                    If Install.ShowDialog = Windows.Forms.DialogResult.OK Then
                        My.Settings.LastRevision = CurrentRevision
                        My.Settings.Save()
                        CurrentERSStatus = ERSStatus.CurrentVersion
                        KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                        KryptonLabel5.Show()
                        KryptonLabel6.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                        KryptonLabel6.Show()
                        KryptonLabel7.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                        KryptonLabel7.Show()
                        PictureBox2.Hide()
                        CheckButton2()
                    Else
                        Me.Close()
                        Exit Sub
                    End If
                End If
            Else
                ' This branch covers OlderVersion, the only remaining state with a visible button
                ' in this mode; it uses the same UAC handling as a first install.
                If My.Application.UAC Then
                    If My.Application.Info.AssemblyName = "ERSBerlin" Then
                        MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown").Replace("%ERSDIR%", My.Settings.LastEM4Path), My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        If MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown").Replace("%ERSDIR%", My.Settings.LastEM4Path), My.Application.AI.CurrentLanguage.GetValue("MvToNoRoot", "Unknown"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Try
                                Process.Start(My.Application.Info.DirectoryPath & "\..\..\ERSBerlin.exe")
                                Process.GetCurrentProcess.Kill()
                            Catch
                            End Try
                        End If
                    End If
                Else
                    ' Gets the changed-file list and the collected change text from LoadAllData,
                    ' stored through progress code 99.
                    Dim Install As New Install(Me.UpdateInfo, Me.UpdateInfo.Changes, My.Application.DebugMode)
                    If Install.ShowDialog = Windows.Forms.DialogResult.OK Then
                        My.Settings.LastRevision = CurrentRevision
                        My.Settings.Save()
                        CurrentERSStatus = ERSStatus.CurrentVersion
                        KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                        KryptonLabel5.Show()
                        KryptonLabel6.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                        KryptonLabel6.Show()
                        KryptonLabel7.Text = My.Application.AI.CurrentLanguage.GetValue("Language", "Unknown")
                        KryptonLabel7.Show()
                        PictureBox2.Hide()
                        CheckButton2()
                    End If
                    ' Install is disposed whatever the result is, since this form does not use it
                    ' again after the dialog.
                    Install.Dispose()
                End If
            End If
        Else
            ' Start(False) is shown and, on OK, ERSAI.exe is preferred over ERS.exe; neither is
            ' called with an argument here.
            Dim NewStart As New Start(False)
            If NewStart.ShowDialog = Windows.Forms.DialogResult.OK Then
                If File.Exists(My.Settings.LastEM4Path & "\ERSAI.exe") Then
                    Process.Start(My.Settings.LastEM4Path & "\ERSAI.exe")
                ElseIf File.Exists(My.Settings.LastEM4Path & "\ERS.exe") Then
                    Process.Start(My.Settings.LastEM4Path & "\ERS.exe")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns Base64 text into a UTF-8 string; invalid Base64 throws a FormatException, which
    ''' DoWork's Catch turns into code 96 or 97.
    ''' </summary>
    Public Function base64Decode(ByVal data As String) As String
        Dim encoder As New System.Text.UTF8Encoding()
        Dim utf8Decode = encoder.GetDecoder()
        Dim todecodeByte As Byte() = System.Convert.FromBase64String(data)
        Dim charCount As Integer = utf8Decode.GetCharCount(todecodeByte, 0, todecodeByte.Length)
        ' The upper bound is charCount - 1, so the array has exactly charCount elements; with zero
        ' characters it is empty.
        Dim decodedChar = New [Char](charCount - 1) {}
        utf8Decode.GetChars(todecodeByte, 0, todecodeByte.Length, decodedChar, 0)
        Return New String(decodedChar)
    End Function

    ''' <summary>
    ''' Blocks the calling thread for mSek milliseconds, waiting on handle -1.
    ''' </summary>
    Public Function Wait(ByVal mSek As Long)
        WaitForSingleObject(-1, mSek)
    End Function

    Private Sub KryptonLabel7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KryptonLabel7.Click
        Try
            System.Diagnostics.Process.Start("http://community.example/")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loaded makes sure the taskbar is set to indeterminate only once, and not after a result has
    ''' already cleared it.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Loaded = False Then
            Loaded = True
            If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then
                TBM = Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance
                TBM.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Indeterminate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the language drop button without a caption. Setting "" raises this event once more,
    ''' but then the text is already empty, so no loop follows.
    ''' </summary>
    Private Sub KryptonDropButton1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonDropButton1.TextChanged
        KryptonDropButton1.Text = ""
    End Sub
End Class
