' Downloads a setup file from a given address into a new per-run folder under local application
' data, showing progress, then starts it. The constructor stores the address and wires the
' WebClient events. The Load handler builds the folder and starts the asynchronous download, which
' feeds the progress handler and ends in the completion handler. That handler reports an error, or
' launches Setup.exe and ends this process, and otherwise closes the dialog.
Imports System.Net

Public Class UpdateDownloadDialog
    Dim File As String
    Dim wcl As New WebClient()

    Sub New(File As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.File = File
        AddHandler wcl.DownloadProgressChanged, AddressOf FTP_ProgressChanged
        AddHandler wcl.DownloadFileCompleted, New System.ComponentModel.AsyncCompletedEventHandler(AddressOf FTP_Completed)
    End Sub

    Private Sub FTP_ProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs)
        If e.TotalBytesToReceive > 0 Then
            ' Percentage of bytes so far, e.g. 50 of 200 gives 25; the guard skips unknown or zero
            ' totals.
            Me.ProgressBar1.Value = Math.Round(100 / e.TotalBytesToReceive * e.BytesReceived, 0)
        End If
    End Sub

    Dim Dir As String
    Private Sub FTP_Completed(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf IO.File.Exists(Dir & "\Setup.exe") Then
            Try
                Process.Start(Dir & "\Setup.exe")
                ' Ends this process at once after the installer starts, so the Close below is
                ' reached only on error or a missing file.
                Process.GetCurrentProcess.Kill()
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        Me.Close()
    End Sub

    Private Sub UpdateDownloadDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not System.Globalization.CultureInfo.CurrentUICulture.EnglishName.Contains("k") Then
            Me.Text = "Ocelot Update"
            Me.DialogTitle1.Text = "Downloading and Installing Ocelot Update"
            Me.KryptonLabel1.Text = "Update In Progress..."
        End If
        ' Date and time separators are replaced so the stamp can form one folder name.
        Dir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Ocelot\InstallerDownloader." & Date.Now.ToShortDateString.Replace(" ", "").Replace("/", "-") & ". " & Date.Now.ToLongTimeString.Replace(" ", "").Replace(":", "-")
        If Not IO.Directory.Exists(Dir) Then
            IO.Directory.CreateDirectory(Dir)
        End If
        My.Computer.FileSystem.CurrentDirectory = Dir
        wcl.DownloadFileAsync(New Uri(File), Dir & "\Setup.exe")
        ProgressBar1.Style = ProgressBarStyle.Blocks
    End Sub
End Class
