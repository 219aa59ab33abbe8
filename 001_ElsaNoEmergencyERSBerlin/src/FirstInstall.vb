' Downloads a 7z archive from DownloadURL to "1.7z" in the app data folder, then extracts it into
' the folder in My.Settings.LastEM4Path. The download starts in Load. Its completion handler
' checks every entry, starts an asynchronous extraction of the entries that stay inside the target
' folder, and then sends a hit request carrying ServerID. The progress bar gives 0 to 80 to the
' download and 80 to 100 to the extraction. Once Shown has run, the Windows taskbar shows the same
' progress. Closing the form cancels the download and returns DR as the DialogResult.
Imports System.IO
Imports SevenZip
Imports System.Net
Imports System.Collections.Generic

Public Class FirstInstall
    ''' <summary>
    ''' Stays Cancel unless SevenZip_Finished sets it to OK, so a closed, failed or aborted run
    ''' reports Cancel.
    ''' </summary>
    Dim DR As DialogResult = DialogResult.Cancel
    Dim IsFinished As Boolean = False
    Dim IsAbort As Boolean = False
    Dim UI As UpdateInfo
    Dim ServerID As String
    Dim ServerName As String
    Dim DownloadURL As String
    Dim ImageSrc As String
    Dim ImageURL As String
    Dim TBM As Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager
    ''' <summary>
    ''' Set in Shown, the only place TBM is assigned; the progress handlers check it before they
    ''' touch TBM.
    ''' </summary>
    Dim Loaded As Boolean = False
    Dim DebugMode As Boolean = False

    ''' <summary>
    ''' Sets the same localized title as Load and returns no value.
    ''' </summary>
    Public Function LoadLanguage()
        Me.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "Downloader")
    End Function

    Public Sub New(UpdateInfo As UpdateInfo, ServerID As String, ServerName As String, DownloadURl As String, ImageSrc As String, ImageURL As String, DebugMode As Boolean)
        InitializeComponent()
        UI = UpdateInfo
        Me.ServerID = ServerID
        Me.ServerName = ServerName
        Me.DownloadURL = DownloadURl
        Me.ImageSrc = ImageSrc
        Me.ImageURL = ImageURL
        Me.DebugMode = DebugMode
        KryptonLabel1.Text = "Space + " + ServerName
        PictureBox1.Image = ImageFunctions.LoadImageFromUrl(ImageSrc)

        If Not Directory.Exists(My.Application.AI.AppDataDir) Then
            Directory.CreateDirectory(My.Application.AI.AppDataDir)
        End If

        ' Handlers are attached here, before Load calls DownloadFileAsync, so no event can be
        ' missed; wcl is already created by its field initializer.
        AddHandler wcl.DownloadProgressChanged, AddressOf FTP_ProgressChanged
        AddHandler wcl.DownloadFileCompleted, AddressOf FTP_Completed
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        Try
            ' Any failure to open ImageURL is ignored.
            Process.Start(ImageURL)
        Catch
        End Try
    End Sub

    Dim wcl As New System.Net.WebClient

    Private Sub KryptonButton1_Click(sender As System.Object, e As System.EventArgs) Handles KryptonButton1.Click
        Close()
    End Sub

    Private Sub FirstInstall_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' After CancelAsync, FTP_Completed sees Cancelled and returns early, so nothing is
        ' extracted after the form closes.
        wcl.CancelAsync()
        DialogResult = DR
    End Sub

    Private Sub FTP_ProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs)
        ' Maps received bytes onto 0 to 80 using the expected total from UpdateInfo. For example,
        ' 500,000 of 1,000,000 bytes gives 80 / 1,000,000 * 500,000 = 40.
        ProgressBar1.Value = Math.Round(80 / UI.SizeTotal * e.BytesReceived, 0)
        KryptonLabel2.Text = FileFunctions.GetFormattedSize(e.BytesReceived) + " / " + FileFunctions.GetFormattedSize(UI.SizeTotal)
        If Loaded = True Then
            If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then
                TBM.SetProgressValue(ProgressBar1.Value, 100)
            End If
        End If
    End Sub


    Private Sub FTP_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Cancelled Then Exit Sub
        KryptonLabel2.Hide()
        ' On a download error DR stays Cancel and the button only offers Close.
        If e.Error IsNot Nothing Then
            KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "DLError")
            KryptonButton1.Text = "Close"
            Exit Sub
        End If
        Dim EM4Path As String = My.Settings.LastEM4Path
        ' The trailing separator carries into TargetRoot, so the prefix check in IsInsideFolder
        ' cannot match a sibling folder such as "EM4Other" against "EM4".
        Dim TargetPath As String = EM4Path + "\"
        If Not Directory.Exists(TargetPath) Then
            Directory.CreateDirectory(TargetPath)
        End If
        ' The native 7z library is loaded from the folder of the running executable.
        SevenZipBase.SetLibraryPath(IO.Path.GetDirectoryName(My.Application.AI.CurrentEXEPath) + "\7z.dll")
        Dim Extractor As New SevenZipExtractor(My.Application.AI.AppDataDir + "\1.7z", "ARCHIVE_PASSWORD")
        Dim TargetRoot As String = Path.GetFullPath(TargetPath)
        Dim EntryIndexes As New List(Of Integer)
        ' Only entries that resolve inside the target folder are queued. An entry such as
        ' "..\x.dll" is skipped.
        For Each Entry As ArchiveFileInfo In Extractor.ArchiveFileData
            If IsInsideFolder(TargetRoot, Entry.FileName) Then
                EntryIndexes.Add(Entry.Index)
            End If
        Next
        AddHandler Extractor.Extracting, AddressOf SevenZip_ProgressChanged
        AddHandler Extractor.ExtractionFinished, AddressOf SevenZip_Finished
        ' Extraction runs asynchronously, so the hit request below goes out while files are still
        ' being written.
        Extractor.BeginExtractFiles(TargetPath, EntryIndexes.ToArray())
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing

        ' A network failure or a timeout after 5000 ms is swallowed and does not affect the
        ' install result.
        Try
            request = WebRequest.Create("http://www.downloads.example/emergency/inc/ws_hitupdate.php?ids=" & ServerID)
            request.Method = "GET"
            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = 0
            request.Timeout = 5000

            response = request.GetResponse()
            Dim responseStream As Stream = response.GetResponseStream()
            Dim responseReader As New StreamReader(responseStream, System.Text.Encoding.[Default])
            Dim responseData As String = responseReader.ReadToEnd()

            responseReader.Close()
            responseStream.Close()
            response.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the entry against Root and requires the full path to begin with Root, ignoring
    ''' case. A path that throws in GetFullPath, for example one with invalid characters, counts as
    ''' outside.
    ''' </summary>
    Private Shared Function IsInsideFolder(Root As String, EntryName As String) As Boolean
        Try
            Dim EntryPath As String = Path.GetFullPath(Path.Combine(Root, EntryName))
            Return EntryPath.StartsWith(Root, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    Private Sub SevenZip_ProgressChanged(sender As Object, e As SevenZip.ProgressEventArgs)
        ' Maps extraction percent onto 80 to 100. For example, 50 percent gives 80 +
        ' Math.Round(10) = 90.
        ProgressBar1.Value = 80 + Math.Round(0.2 * e.PercentDone, 0)
        If Loaded = True Then
            If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then
                TBM.SetProgressValue(ProgressBar1.Value, 100)
            End If
        End If
    End Sub

    Private Sub SevenZip_Finished(sender As Object, e As System.EventArgs)
        ' The extractor is a local in FTP_Completed, so it is disposed here, when extraction ends.
        CType(sender, SevenZipExtractor).Dispose()
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "Finished")
        ProgressBar1.Value = 100
        DR = Windows.Forms.DialogResult.OK
        KryptonButton1.Text = "Close"
        If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then
            TBM.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.NoProgress)
        End If
    End Sub

    Private Sub FirstInstall_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "Downloader")
        KryptonLabel2.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "NoDL")
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "Rec")
        KryptonLabel4.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "Add")
        KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue("UI", "Abort")
        ' The download path is the same file that FTP_Completed opens for extraction.
        wcl.DownloadFileAsync(New Uri(DownloadURL), My.Application.AI.AppDataDir + "\1.7z")
    End Sub

    Private Sub FirstInstall_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' The guard ensures the taskbar setup runs only once.
        If Loaded = False Then
            Loaded = True
            If Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.IsPlatformSupported Then
                TBM = Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance
                TBM.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Normal)
            End If
        End If
    End Sub
End Class
