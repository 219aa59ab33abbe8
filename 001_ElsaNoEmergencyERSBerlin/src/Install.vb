' Downloads a repository checkout into a ".ERSUpdate" folder under My.Settings.LastEM4Path and
' shows its progress in a progress bar, a label and the Windows taskbar. Load starts
' BackgroundWorker1 unless UI.Files is empty. DoWork runs the SVN checkout, and CheckOutNotify
' counts the checked-out files to move the progress bar. DoWork ends by reporting progress 99 on
' failure or 100 on success, and ProgressChanged reads that code as the final outcome. FormClosing
' then turns IsFinished and IsAbort into the form's DialogResult.
Imports SharpSvn
Imports System.Net
Imports Microsoft.WindowsAPICodePack.Taskbar

Public Class Install
    ''' <summary>
    ''' IsFinished decides whether closing must first ask the user to confirm the abort. IsAbort
    ''' then picks Abort over OK as the result.
    ''' </summary>
    Dim IsFinished As Boolean = False
    Dim IsAbort As Boolean = False
    Dim UI As UpdateInfo
    ''' <summary>
    ''' Number of files counted so far by CheckOutNotify, used with UI.Files.Count as the progress
    ''' fraction.
    ''' </summary>
    Dim CurFileIndex As Integer = 0
    Dim Changes As String
    ''' <summary>
    ''' Assigned only in Install_Shown, and only when the taskbar platform is supported.
    ''' </summary>
    Dim TBM As Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager
    Dim Loaded As Boolean = False
    Dim DebugMode As Boolean = False
    ''' <summary>
    ''' Progress label template in which %1 is replaced by the current percentage. It is kept apart
    ''' because KryptonLabel3.Text is overwritten on every update.
    ''' </summary>
    Dim DownloadText As String = ""

    Function LoadLanguage()
        Me.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "Title")
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "ProgTxt")
        KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "Cancel")
        KryptonButton2.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "ShowLog")
        DownloadText = My.Application.AI.CurrentLanguage.GetValue("Install", "ProgTxt")
    End Function

    Public Sub New(UpdateInfo As UpdateInfo, Changes As String, DebugMode As Boolean)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        UI = UpdateInfo
        Me.Changes = Changes
        Me.DebugMode = DebugMode
    End Sub

    Private Sub KryptonButton1_Click(sender As Object, e As EventArgs) Handles KryptonButton1.Click
        Me.Close()
    End Sub

    Private Sub Install_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not IsFinished Then
            ' Any answer other than Yes, including Cancel, keeps the form open. CancelAsync only
            ' raises CancellationPending, which the checkout reads through the Args.Cancel handler
            ' in DoWork.
            If Not MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("Install", "ConfirmAbortTxt"), My.Application.AI.CurrentLanguage.GetValue("Install", "ConfirmAbortTitle"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
            Else
                BackgroundWorker1.CancelAsync()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Else
            ' Reached only after a run has ended or been skipped: Abort for the empty-file or
            ' error cases, OK after a successful checkout.
            If IsAbort Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub Install_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadLanguage()
        ' With no files there is nothing to download, so the worker never starts. Setting both
        ' flags lets Close skip the confirmation and return Abort.
        If UI.Files.Count = 0 Then
            If MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("Install", "NoCodecErrorTxt"), My.Application.AI.CurrentLanguage.GetValue("Install", "NoCodecErrorTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                Try
                    Process.Start("http://www.downloads.example/foren/download.php?view.91")
                Catch ex As Exception
                    MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("Install", "ErrorLinkOpenTxt"), My.Application.AI.CurrentLanguage.GetValue("Install", "ErrorLinkOpenTitle"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
            IsFinished = True
            IsAbort = True
            Me.Close()
        Else
            BackgroundWorker1.RunWorkerAsync()
            KryptonRichTextBox1.Text = Changes
        End If

    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim client As New SvnClient()
        Dim credential As New NetworkCredential("<svn-user>", "<svn-password>")
        client.Authentication.DefaultCredentials = credential
        Dim Args As New SvnCheckOutArgs
        ' These flags make a cancellation, an error or a warning throw. The Catch below then turns
        ' all of them into progress code 99, except when the user cancelled.
        Args.ThrowOnCancel = True
        Args.ThrowOnError = True
        Args.ThrowOnWarning = True
        AddHandler Args.Notify, AddressOf CheckOutNotify
        ' SharpSvn raises this event during the checkout, so a Yes in FormClosing stops the
        ' operation at its next poll.
        AddHandler Args.Cancel, Sub(s, c) c.Cancel = BackgroundWorker1.CancellationPending
        Dim Dir As String = My.Settings.LastEM4Path
        If Not IO.Directory.Exists(Dir & "\.ERSUpdate") Then
            Try
                IO.Directory.CreateDirectory(Dir & "\.ERSUpdate")
            Catch err As Exception
                ' Progress 99 is used as the failure signal and 100 as the success signal, not as
                ' percentages.
                BackgroundWorker1.ReportProgress(99)
                Exit Sub
            End Try
        End If
        Try
            client.CheckOut(New SvnUriTarget("http://svn.mod-updates.example/svn/languages"), Dir & "\.ERSUpdate", Args)
        Catch err As Exception
            If DebugMode = True Then IO.File.WriteAllText("Main_Error.txt", err.Message & vbNewLine & err.StackTrace)
            ' After a user cancel no error is reported, since the form is already closing.
            If Not BackgroundWorker1.CancellationPending Then BackgroundWorker1.ReportProgress(99)
            Exit Sub
        End Try
        client.Dispose()

        BackgroundWorker1.ReportProgress(100)
    End Sub


    Private Sub CheckOutNotify(ByVal Sender As Object, ByVal e As SvnNotifyEventArgs)
        ' Only file nodes that are added, updated or replaced count. Directories and other notify
        ' actions leave the counter unchanged but still refresh the display.
        If e.Action = SvnNotifyAction.UpdateAdd Then
            If Not e.NodeKind = SvnNodeKind.Directory Then
                If Not IO.Path.GetExtension(e.FullPath).ToLower = ".exe" Then CurFileIndex = CurFileIndex + 1 ' Is needed because DotNet modifies the Svn File
            End If
        ElseIf e.Action = SvnNotifyAction.UpdateUpdate Then
            If Not e.NodeKind = SvnNodeKind.Directory Then
                If Not IO.Path.GetExtension(e.FullPath).ToLower = ".exe" Then CurFileIndex = CurFileIndex + 1 ' Is needed because DotNet modifies the Svn File
            End If
        ElseIf e.Action = SvnNotifyAction.UpdateReplace Then
            If Not e.NodeKind = SvnNodeKind.Directory Then
                If Not IO.Path.GetExtension(e.FullPath).ToLower = ".exe" Then CurFileIndex = CurFileIndex + 1 ' Is needed because DotNet modifies the Svn File
            End If
        End If
        ' Clamps the counter so the bar stays below 100 until ProgressChanged finishes the run.
        ' For example, with 4 listed files a fifth counted file stays at index 3, giving 100 / 4 *
        ' 3 = 75.
        If CurFileIndex + 1 > UI.Files.Count Then
            CurFileIndex = UI.Files.Count - 1
        End If
        ' Notify is raised on the worker thread, so the controls are updated through Invoke on the
        ' UI thread.
        ProgressBar1.Invoke(Sub()
            ProgressBar1.Value = Math.Round(100 / UI.Files.Count * CurFileIndex, 0)
            KryptonLabel3.Text = DownloadText.Replace("%1", ProgressBar1.Value.ToString)
            ' Loaded is set in Install_Shown, which also assigns TBM. Checking it keeps TBM from
            ' being used before it is set.
            If Loaded = True Then
                If TaskbarManager.IsPlatformSupported Then
                    TBM.SetProgressValue(ProgressBar1.Value, 100) ' Update Progressbar
                End If
            End If
        End Sub)
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Failure path: the user is told about the connection error, and the form switches to a
        ' closable, aborted state with the taskbar shown as an error.
        If e.ProgressPercentage = 99 Then
            MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("Install", "ConnectionErrorTxt"), My.Application.AI.CurrentLanguage.GetValue("Install", "ConnectionErrorTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            IsFinished = True
            IsAbort = True
            KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "FinProgTxt")
            ProgressBar1.Value = 100
            KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "Close")
            If TaskbarManager.IsPlatformSupported Then
                TBM.SetProgressState(TaskbarProgressBarState.Error)
            End If
        Else
            ' Any code other than 99 counts as success. The check time and the recursive file
            ' count of the checkout folder are saved to settings.
            Dim Dir As String = My.Settings.LastEM4Path
            My.Settings.LastCheck = Now
            My.Settings.LastFileCount = IOFunctions.CountFilesInDirectory(Dir & "\.ERSUpdate", True)
            My.Settings.Save()
            IsFinished = True
            KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "SuccessTxt")
            ProgressBar1.Value = 100
            KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "Close")
            If TaskbarManager.IsPlatformSupported Then
                TBM.SetProgressState(TaskbarProgressBarState.NoProgress)
            End If
        End If

    End Sub

    Private Sub KryptonButton2_Click(sender As Object, e As EventArgs) Handles KryptonButton2.Click
        ' The log panel is toggled by form height. Only exactly 350 counts as expanded, so any
        ' other height expands it.
        If Me.Height = 350 Then
            KryptonRichTextBox1.Hide()
            Me.Height = 200
            KryptonButton2.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "ShowLog")
        Else
            Me.Height = 350
            KryptonRichTextBox1.Show()
            KryptonButton2.Text = My.Application.AI.CurrentLanguage.GetValue("Install", "HideLog")
        End If
    End Sub

    Private Sub Install_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown can fire again, so the Loaded guard makes the taskbar setup run only once.
        If Loaded = False Then
            Loaded = True

            If TaskbarManager.IsPlatformSupported Then
                TBM = TaskbarManager.Instance
                TBM.SetProgressState(TaskbarProgressBarState.Normal)
            End If
        End If
    End Sub


End Class
