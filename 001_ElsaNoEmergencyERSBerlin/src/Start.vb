' Applies or rolls back a file update in the folder held in My.Settings.LastEM4Path while a
' progress dialog is shown. Load starts a BackgroundWorker. With the constructor flag set, it
' copies everything under .ERSUpdate over the matching files and first saves each replaced
' original into .ERSUpdateBackup. Without the flag, it copies the backup back and deletes it. The
' worker reports its end through ReportProgress, which sets the flags that FormClosing turns into
' DialogResult OK, Abort or Cancel.
Imports SharpSvn
Imports System.IO

Public Class Start

    ''' <summary>
    ''' Chooses the worker branch: True applies the update, False restores the backup.
    ''' </summary>
    Private vERS As Boolean = False
    ''' <summary>
    ''' Set only from ProgressChanged; while False, closing the form asks the user for confirmation.
    ''' </summary>
    Private IsFinished As Boolean = False
    ''' <summary>
    ''' Together with IsFinished, makes FormClosing return Abort after a copy error.
    ''' </summary>
    Private IsAbort As Boolean = False

    Sub LoadLanguage()
        Me.Text = My.Application.AI.CurrentLanguage.GetValue(WindowKeys.Starter, WindowKeys.Application)
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue(WindowKeys.Starter, TextKeys.Status)
        KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue(WindowKeys.Starter, ButtonKeys.Cancel)
    End Sub

    Sub New(ByVal IsERS As Boolean)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        vERS = IsERS

    End Sub

    Private Sub Start_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsFinished = True Then
            ' Any answer other than Yes, including Cancel, keeps the form open.
            If Not MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue(WindowKeys.Starter, TextKeys.CloseCancel), My.Application.AI.CurrentLanguage.GetValue(WindowKeys.Starter, ButtonKeys.Cancel), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        ElseIf IsAbort Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#Region "BackgroundWorker"

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        If vERS Then
            If Not Directory.Exists(My.Settings.LastEM4Path & "\.ERSUpdate\") Then
                Directory.CreateDirectory(My.Settings.LastEM4Path & "\.ERSUpdate\")
            End If
            ' The list also holds .svn entries, which are skipped below but still count in Length,
            ' so the bar can stop short of 100 when they exist.
            Dim Mergedfiles As Array = Directory.GetFiles(My.Settings.LastEM4Path & "\.ERSUpdate\", "*.*", SearchOption.AllDirectories)
            Dim l As Integer = 1
            Try
                For Each f As String In Mergedfiles
                    Dim sf, sf_new As String
                    If Not f.Contains(".svn") Then
                        ' Both paths keep the file's place relative to .ERSUpdate, e.g.
                        ' C:\EM4\.ERSUpdate\Data\a.xml gives C:\EM4\Data\a.xml as target and
                        ' C:\EM4\.ERSUpdateBackup\Data\a.xml as backup.
                        sf_new = My.Settings.LastEM4Path() & "\" & f.Replace((My.Settings.LastEM4Path & "\.ERSUpdate\"), "")
                        sf = My.Settings.LastEM4Path & "\.ERSUpdateBackup\" & f.Replace((My.Settings.LastEM4Path & "\.ERSUpdate\"), "")

                        ' An existing backup is never overwritten, so it keeps the file as it was
                        ' before the first update; new target files get no backup.
                        If Not File.Exists(sf) Then
                            If File.Exists(sf_new) Then
                                If Not Directory.Exists(Path.GetDirectoryName(sf)) Then
                                    Directory.CreateDirectory(Path.GetDirectoryName(sf))
                                End If
                                File.Copy(sf_new, sf, True)
                            End If
                        End If

                        If Not Directory.Exists(Path.GetDirectoryName(sf_new)) Then
                            Directory.CreateDirectory(Path.GetDirectoryName(sf_new))
                        End If

                        File.Copy(f, sf_new, True)

                        ' l is the 1-based count of copied files, e.g. the 3rd of 8 gives
                        ' Math.Round(37.5) = 38.
                        Dim Percent As Integer = Math.Round(l / Mergedfiles.Length * 100, 0)
                        If Percent > 100 Then
                            Percent = 100
                        End If

                        ' Controls must be set on the UI thread; the lambda captures this
                        ' iteration's Percent.
                        Me.ProgressBar1.Invoke(Sub() Me.ProgressBar1.Value = Percent)
                        l = l + 1
                    End If
                Next
            Catch ex As Exception
                If My.Application.DebugMode Then
                    File.WriteAllText("error.log", ex.Message & vbNewLine & vbNewLine & ex.StackTrace)
                End If
                ' 99 works as the failure signal because ordinary progress goes through Invoke,
                ' not ReportProgress; Exit Sub prevents the success report.
                Me.BackgroundWorker1.ReportProgress(99, ex)
                Exit Sub
            End Try

            Me.BackgroundWorker1.ReportProgress(100)
        Else
            Try

                ' Without a backup folder nothing is restored and the worker reports success at
                ' once.
                If Directory.Exists(My.Settings.LastEM4Path & "\.ERSUpdateBackup\") Then
                    Dim Mergedfiles As Array = Directory.GetFiles(My.Settings.LastEM4Path & "\.ERSUpdateBackup\", "*.*", SearchOption.AllDirectories)
                    Dim l As Integer = 1
                    For Each f As String In Mergedfiles
                        Dim Percent As Integer
                        File.Copy(f, My.Settings.LastEM4Path & "\" & f.Replace((My.Settings.LastEM4Path & "\.ERSUpdateBackup\"), ""), True)
                        Percent = Math.Round(l / Mergedfiles.Length * 100, 0)
                        If Percent > 100 Then
                            Percent = 100
                        End If
                        Me.ProgressBar1.Invoke(Sub() Me.ProgressBar1.Value = Percent)
                        l = l + 1
                    Next
                End If

                If Directory.Exists(My.Settings.LastEM4Path & "\.ERSUpdateBackup\") Then
                    ' Deleting the backup after restoring lets the next update create a fresh one.
                    Directory.Delete(My.Settings.LastEM4Path & "\.ERSUpdateBackup\", True)
                End If
                Me.BackgroundWorker1.ReportProgress(100)
            Catch ex As Exception
                If My.Application.DebugMode Then
                    File.WriteAllText("error.log", ex.Message & vbNewLine & vbNewLine & ex.StackTrace)
                End If
                Me.BackgroundWorker1.ReportProgress(99, ex)
            End Try

        End If
    End Sub

#End Region

    Private Sub Start_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadLanguage()

        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub KryptonButton1_Click(sender As System.Object, e As System.EventArgs) Handles KryptonButton1.Click
        ' Goes through FormClosing, so an unfinished run asks for confirmation first.
        Me.Close()
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' IsFinished must be set before Close so FormClosing skips the prompt and picks OK.
        If e.ProgressPercentage = 100 Then
            IsFinished = True
            Me.Close()
        ElseIf e.ProgressPercentage = 99 Then
            MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue(WindowKeys.Starter, TextKeys.CopyError), My.Application.AI.CurrentLanguage.GetValue(WindowKeys.Starter, WindowKeys.Application), MessageBoxButtons.OK, MessageBoxIcon.Error)
            IsFinished = True
            IsAbort = True
            Me.Close()
        End If
    End Sub
End Class
