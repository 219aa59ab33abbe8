' Login form that checks a username and password against a web login service, then either opens
' the main form or launches an external program. Clicking the login button disables the inputs and
' starts BackgroundWorker1, which posts the credentials and passes the outcome through
' ReportProgress: code 100 carries the response text and code 99 carries the exception. The UI
' thread handles both in ProgressChanged. On success it stores the username and a DPAPI-protected
' password in My.Settings, and Login_Load later reads them back through PasswortLesen to refill
' the fields.
Imports System.Text
Imports System.Net
Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.Linq
Imports System.Security.Cryptography

Public Class Login

    Dim AutoLogin As Boolean = False

    Private Sub KryptonButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton1.Click
        Me.Close()
    End Sub

    Public Sub LoadLanguage()
        My.Application.AI.CurrentLanguage.AddLanguageDropDownButton(KryptonDropButton1)
        KryptonLabel1.Text = My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "label1")
        KryptonLabel2.Text = My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "label2")
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "label3")
        KryptonLabel4.Text = My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "label4")
        KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "label5")
        KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "button1")
    End Sub

    Private Sub KryptonButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton2.Click
        ' Disabling the button before RunWorkerAsync matters because a second call while the
        ' worker is busy throws InvalidOperationException.
        KryptonButton2.Enabled = False
        PictureBox2.Show()
        KryptonTextBox1.Enabled = False
        KryptonTextBox2.Enabled = False
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub Login_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadLanguage()
        ' With a loopback IP and a saved password, Form1 opens without any server check. The rest
        ' of this handler still runs after Close returns.
        If My.Application.AI.IP = "127.0.0.1" Then
            If My.Settings.LastPW <> "" Then
                Form1.Show()
                Close()
            End If
        End If 'Wenn man lokal debuggen möchte, kann man sich durch eintragen in die _debug_url automatisch einloggen
        KryptonTextBox1.Text = My.Settings.LastUsername
        ' PasswortLesen returns "" for an empty setting, so a user with no saved password gets an
        ' empty field.
        KryptonTextBox2.Text = PasswortLesen(My.Settings.LastPW)
        KryptonTextBox1.Enabled = True
        KryptonTextBox2.Enabled = True
        KryptonButton2.Enabled = True
        PictureBox2.Hide()
        If AutoLogin Then
            If My.Settings.LastUsername <> "" Then ' wenn ein User existiert, soll es sich selbstätig anmelden, denn es dürfte ein Neustart gewesen sein
                If My.Settings.LastPW <> "" Then
                ' The loop body runs exactly once because of Exit While. AutoLogin is cleared so
                ' the automatic start happens at most once.
                While True
                    KryptonButton2.Enabled = False
                    PictureBox2.Show()
                    KryptonTextBox1.Enabled = False
                    KryptonTextBox2.Enabled = False
                    BackgroundWorker1.RunWorkerAsync()
                    AutoLogin = False
                    Exit While
                End While
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each character code is XORed with 121. For example, 'A' (65) becomes 56 ('8'). XOR applied
    ''' twice restores the input, so this one function both encodes and decodes.
    ''' </summary>
    Private Function Verschlüsseln(ByVal Text As String) As String
        Dim Passwort As String = ""
        For i As Integer = 1 To Len(Text)
            Dim Result As String = Chr(Asc(Mid(Text, i, 1)) Xor 121)
            Passwort += Result
        Next
        Return Passwort
    End Function

    ''' <summary>
    ''' With CurrentUser scope, only the same Windows user account can unprotect the bytes. Base64
    ''' turns them into text for the string setting. Empty input stays "", which matches the
    ''' emptiness checks in Login_Load.
    ''' </summary>
    Private Function PasswortSchützen(ByVal Text As String) As String
        If String.IsNullOrEmpty(Text) Then Return ""
        Dim Daten As Byte() = ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(Text), Nothing, DataProtectionScope.CurrentUser)
        Return Convert.ToBase64String(Daten)
    End Function

    ''' <summary>
    ''' A stored value that is not valid Base64 (FormatException) or cannot be unprotected
    ''' (CryptographicException) is treated as XOR-encoded text and decoded with Verschlüsseln.
    ''' </summary>
    Private Function PasswortLesen(ByVal Gespeichert As String) As String
        If String.IsNullOrEmpty(Gespeichert) Then Return ""
        Try
            Dim Daten As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(Gespeichert), Nothing, DataProtectionScope.CurrentUser)
            Return System.Text.Encoding.UTF8.GetString(Daten)
        Catch ex As FormatException
            Return Verschlüsseln(Gespeichert)
        Catch ex As CryptographicException
            Return Verschlüsseln(Gespeichert)
        End Try
    End Function

    ''' <summary>
    ''' Runs on the worker thread. Instead of setting e.Result, it reports its outcome through the
    ''' progress percentage, which ProgressChanged treats as a status code.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Try
            Dim encoding As New UTF8Encoding
            Dim request As HttpWebRequest = WebRequest.Create("https://login-service.example/req/login.php") ' man sagt die HTTP-Anfrage wird als GET/POST an eine URL gesendet und in dieser Datei dann bearbeitet
            request.Method = "POST"
            ' The timeout is in milliseconds. If no response arrives within 3 seconds, GetResponse
            ' throws a WebException, and the catch turns it into code 99.
            request.Timeout = 3000
            ' Escaping keeps '&' or '=' inside the credentials from splitting the form fields. For
            ' example, "a&b" is sent as "a%26b".
            Dim postdata As Byte() = encoding.GetBytes("u=" & Uri.EscapeDataString(KryptonTextBox1.Text) & "&p=" & Uri.EscapeDataString(KryptonTextBox2.Text))
            request.ContentType = "application/x-www-form-urlencoded" ' man sagt die HTTP-Anfrage sendet Daten als wie aus einem HTML Formular
            ' The length is counted in bytes after UTF-8 encoding, so it matches exactly what is
            ' written to the stream.
            request.ContentLength = postdata.Length ' Content Länge angeben (Muss)

            Dim requestStream As Stream = request.GetRequestStream() ' Daten vorbereitem
            requestStream.Write(postdata, 0, postdata.Length) ' Daten übertragen
            requestStream.Close()
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse) ' Antwort speichern
            Dim responseStream As Stream = response.GetResponseStream() ' Antwort zur Bearbeitung vorbereiten
            Dim sr As New StreamReader(responseStream, System.Text.Encoding.Default) ' Antwort holen und in String packen
            Dim responseText As String = sr.ReadToEnd()

            sr.Close()
            responseStream.Close() ' Antwort-Stream schließen
            response.Close() ' Repsonse-Objekt schließen

            ' 100 means a response body arrived, whatever it says. 99 below means the request
            ' itself failed.
            BackgroundWorker1.ReportProgress(100, responseText)
        Catch ex As Exception
            BackgroundWorker1.ReportProgress(99, ex)
        End Try
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If e.ProgressPercentage = 100 Then
            Dim responseText As String = e.UserState
            ' Only the exact body "true" counts as success. Anything else, even "true" with a
            ' trailing newline, shows err1 and re-enables the inputs.
            If responseText = "true" Then
                ' In this mode the Start dialog decides whether to launch one of the two
                ' executables, with ERSLeitstelle.exe tried first. The process is killed in either
                ' case, so the credentials are not saved and Form1 is not shown.
                If Environment.GetCommandLineArgs().Contains("--leitstelle") Then
                    Dim startDialog As New Start(True)
                    If startDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        If System.IO.File.Exists(My.Settings.LastEM4Path & "\ERSLeitstelle.exe") Then
                            Process.Start(My.Settings.LastEM4Path & "\ERSLeitstelle.exe", "--normal-graphic")
                        ElseIf System.IO.File.Exists(My.Settings.LastEM4Path & "\el_gui.exe") Then
                            Process.Start(My.Settings.LastEM4Path & "\el_gui.exe", "--usingradiologin")
                        End If
                    End If
                    Diagnostics.Process.GetCurrentProcess.Kill()
                Else
                    Form1.Show()
                    My.Settings.LastUsername = KryptonTextBox1.Text
                    ' Saving the protected form here lets the next Login_Load refill the password
                    ' field through PasswortLesen.
                    My.Settings.LastPW = PasswortSchützen(KryptonTextBox2.Text)
                    My.Settings.Save()
                    ' The empty catch ignores any failure in the database connection, the IP
                    ' download or the command, so the login still finishes with Me.Close.
                    Try
                        Dim rwcon As New Database.Connection(New Database.URL("127.0.0.1", "tracking-db.example", "<DB_PASSWORD>", "emergency"))
                        Dim rocon As New Database.Connection(New Database.URL("127.0.0.1", "192.168.140.10", "<DB_PASSWORD>", "emergency")) 'Test
                        Dim dualConnection As New Database.DualDB(rwcon, rocon, Database.DualDB.Database.DB2, "DualDB_ERS_Login", False)
                        Dim wc As New WebClient
                        Dim mIP As String = wc.DownloadString("http://ifconfig.me/ip")
                        ' REPLACE deletes a row that conflicts on a primary or unique key and then
                        ' inserts the new one. If the table keys on User, each user keeps one row
                        ' with an updated lastseen.
                        Dim cmd As New MySqlCommand("REPLACE INTO login_tracking (User, IP, lastseen) VALUES (@User, @IP, @Lastseen)", rwcon.GetConnection)
                        cmd.Parameters.AddWithValue("@User", KryptonTextBox1.Text)
                        cmd.Parameters.AddWithValue("@IP", mIP.ToString)
                        cmd.Parameters.AddWithValue("@Lastseen", Now)
                        ' The insert is only started asynchronously, and the form closes without
                        ' waiting for it to complete.
                        cmd.BeginExecuteNonQuery()
                    Catch
                    End Try
                    Me.Close()
                End If
            Else
                MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "err1"))
                KryptonTextBox1.Enabled = True
                KryptonTextBox2.Enabled = True
                KryptonButton2.Enabled = True
                PictureBox2.Hide()
            End If
        ElseIf e.ProgressPercentage = 99 Then
            Dim ex As Exception = e.UserState
            ' Only in debug mode, the message and stack trace are written to crashdump.txt in the
            ' working directory, replacing any earlier dump.
            If My.Application.DebugMode Then IO.File.WriteAllText("crashdump.txt", ex.Message & vbCrLf & ex.StackTrace)
            ' The same err1 message is shown as for a rejected login, so the user cannot tell a
            ' network failure from wrong credentials.
            MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue("LoginBezirk", "err1"))
            KryptonTextBox1.Enabled = True
            KryptonTextBox2.Enabled = True
            KryptonButton2.Enabled = True
            PictureBox2.Hide()
        End If
    End Sub
End Class
