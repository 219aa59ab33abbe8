Imports System.Net
Imports System.IO
Imports System.Globalization

Public Class ExceptionDownload
    Private File As String
    Private wcl As System.Net.WebClient = New System.Net.WebClient
    Private Dir As String

    Sub New(ByVal File As String)
        InitializeComponent()
        Me.File = File
        AddHandler wcl.DownloadProgressChanged, AddressOf FTP_ProgressChanged
        AddHandler wcl.DownloadFileCompleted, AddressOf FTP_Completed
    End Sub

    Private Sub FTP_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        If e.TotalBytesToReceive > 0 Then
            Me.ProgressBar1.Value = Math.Round(100 / e.TotalBytesToReceive * e.BytesReceived, 0)
        End If
    End Sub

    Private Sub FTP_Completed(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf System.IO.File.Exists(Dir & "\Setup.exe") Then
            Try
                Process.Start(Dir & "\Setup.exe")
                Process.GetCurrentProcess.Kill()
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        Me.Close()
    End Sub

    Private Sub ExceptionDownload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not CultureInfo.CurrentUICulture.EnglishName.Contains("Russian") Then
            Me.Text = "Upgrading"
            Me.DialogTitle1.Text = "Upgrading programm"
            Me.KryptonLabel1.Text = "Please wait."
        End If

        Me.Dir = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & Date.Now.ToShortDateString.Replace(":", "-").Replace("/", "-") & Date.Now.ToLongTimeString.Replace(":", "-")

        If Not System.IO.Directory.Exists(Dir) Then
            System.IO.Directory.CreateDirectory(Dir)
        End If

        My.Computer.FileSystem.CurrentDirectory = Dir

        wcl.DownloadFileAsync(New Uri(File), Dir & "\Setup.exe")
        Me.ProgressBar1.Style = ProgressBarStyle.Blocks

    End Sub
End Class
