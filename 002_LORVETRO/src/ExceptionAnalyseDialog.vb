' Shows a progress dialog while a background worker uploads the caught exception's details to a
' MySQL table and loads solution rules from another table, then walks the user through the rules
' that match. Load builds an AnalyseData from the AI and Exception fields set by the constructor,
' stores its ID in SupportID and starts the worker with it. DoWork filters the rules by
' application name, condition and action tag and hands the result back through ReportProgress:
' progress 1 signals a failed connection or query, and progress 100 carries the matched list.
' ProgressChanged then shows either the no-connection dialog or one ExceptionSolution dialog per
' rule, and each of its branches ends by killing the current process.
Imports System.ComponentModel
Imports System.Data
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Globalization

Public Class ExceptionAnalyseDialog
    ''' <summary>
    ''' Kind of fix offered for a rule, picked in ProgressChanged from the tag in the rule's Action;
    ''' Restart is the fallback when no Download:, Run: or Link: tag is found, including an empty
    ''' Action.
    ''' </summary>
    Public Enum SolutionType
        Download
        Link
        ProcessStart
        Restart
    End Enum
#Region "Klassen"
    ''' <summary>
    ''' Queries and inserts go through DB1 only; DualDB is built from DB1 and DB2 so the worker can
    ''' check its status before touching the connection.
    ''' </summary>
    Private Class MySQL
        Public DB1 As Database.Connection
        Public DB2 As Database.Connection
        Public DualDB As Database.DualDB


        Sub New(ByVal MySQLServer As String, ByVal MySQLUser As String, ByVal MySQLPassword As String, ByVal MySQLDatabase As String)
            DB1 = New Database.Connection(New Database.URL(MySQLServer, MySQLUser, MySQLPassword, MySQLDatabase))
            DB2 = New Database.Connection(New Database.URL("", "", "", ""))
            DualDB = New Database.DualDB(DB1, DB2, Database.DualDB.Database.DB1, "", False)
        End Sub

        ''' <summary>
        ''' Reads every row of the rule table and maps columns by position: 0 applications, 1
        ''' condition, 2 action, 3 and 4 German title and text, 5 and 6 English title and text. A
        ''' row whose cells cannot be assigned to the String fields, such as a DBNull, is dropped by
        ''' the empty Catch, and the remaining rows are still returned.
        ''' </summary>
        Function GetErrorReports() As List(Of ErrorReport)
            Dim raw_Query As New MySqlCommand("SELECT * FROM Ocelot_Exception_Analyzer", DB1.GetConnection)
            Dim MySQLAdapter1 As New MySqlDataAdapter(raw_Query)
            Dim DT As New DataTable
            MySQLAdapter1.Fill(DT)
            Dim ErrorReports As New List(Of ErrorReport)
            For Each DR As DataRow In DT.Rows
                Try
                    Dim _ErrorReport As New ErrorReport
                    _ErrorReport.Applications = DR(0)
                    _ErrorReport.Condition = DR(1)
                    _ErrorReport.Action = DR(2)
                    _ErrorReport.TitleDE = DR(3)
                    _ErrorReport.TextDE = DR(4)
                    _ErrorReport.TitleEN = DR(5)
                    _ErrorReport.TextEN = DR(6)
                    ErrorReports.Add(_ErrorReport)
                Catch

                End Try
            Next
            Return ErrorReports
        End Function

        ''' <summary>
        ''' Inserts the formatted report and the application name as one row, with both values
        ''' passed as parameters; any database error propagates to the caller, where DoWork catches
        ''' it.
        ''' </summary>
        Function SendErrorReport(ByVal Message As String, ByVal ApplicationName As String)
            Dim MySQLCommand As New MySqlCommand("Insert into Ocelot_Exception_SupportIDs SET ApplicationName = @Application, Message = @Message", DB1.GetConnection)
            MySQLCommand.Parameters.AddWithValue("@Application", ApplicationName)
            MySQLCommand.Parameters.AddWithValue("@Message", Message)
            MySQLCommand.ExecuteNonQuery()
        End Function


    End Class

    ''' <summary>
    ''' One solution rule. Applications and Condition are lists separated by "°"; Action holds a
    ''' tagged target such as Link:, Run: or Download:, or is empty.
    ''' </summary>
    Public Class ErrorReport
        Public Applications As String
        Public Condition As String
        Public Action As String
        Public TitleDE As String
        Public TitleEN As String
        Public TextDE As String
        Public TextEN As String
    End Class
    ''' <summary>
    ''' Bundle passed to the worker as its argument, so DoWork gets the exception, application data
    ''' and message without reading the form's fields.
    ''' </summary>
    Private Class AnalyseData
        Public Exception As Exception
        Public AI As ApplicationInformation
        Public ID As String 'Die Fehler ID
        Public Message As String 'Der Inhalt
    End Class



#End Region


    ''' <summary>
    ''' Only stores the exception and application data; the analysis starts from Load, not here.
    ''' </summary>
    Sub New(ByVal Exception As Exception, ByVal ApplicationInformation As ApplicationInformation)
        'This Call is required by Windows Form designer
        InitializeComponent()
        Me.Exception = Exception
        Me.AI = ApplicationInformation
    End Sub


#Region "Worker"
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim AnalyseData As AnalyseData = e.Argument

        Dim MySQL As New MySQL("", "", "", "")
        ' When DualDB reports no database, progress 1 makes ProgressChanged show the no-connection
        ' dialog and end the process.
        If MySQL.DualDB.GetDualDBStatus = Database.DualDB.DualDBStatus.NoDB Then
            BackgroundWorker1.ReportProgress(1)
            Exit Sub
        End If

        Dim ErrorReports As List(Of ErrorReport)
        ' The report is sent before the rules are read; a failure in either step takes the same
        ' progress 1 path.
        Try
            MySQL.SendErrorReport(AnalyseData.Message, AnalyseData.AI.ApplicationName)
            ErrorReports = MySQL.GetErrorReports
        Catch
            BackgroundWorker1.ReportProgress(1)
            Exit Sub
        End Try
        Dim SolutionErrors As New List(Of ErrorReport)
        For Each ErrorReport As ErrorReport In ErrorReports
            Dim Hit As Boolean = False
            ' A rule with Applications "+" applies to every application. Otherwise, for
            ' "AppA°AppB" and ApplicationName "AppB", the split gives two entries and the second
            ' matches exactly; entries that are empty or consist only of "!" are skipped.
            If ErrorReport.Applications = "+" Then
                Hit = True
            Else
                For Each Application As String In ErrorReport.Applications.Split("°")
                    If Not (Application.Replace("!", "") = "") Then
                        If Application = AnalyseData.AI.ApplicationName Then
                            Hit = True
                        End If
                    End If
                Next
            End If

            If Hit Then
                Dim ConIsTrue As Boolean = False
                For Each _Condition As String In ErrorReport.Condition.Split("°")
                    If Not (_Condition.Replace("!", "") = "") Then
                        If _Condition.Length > 9 Then
                            'Exception
                            If _Condition.Substring(0, 9) = "Exception" Then
                                Dim Exception As String = _Condition.Substring(9)
                                If AnalyseData.Exception.Message.Contains(Exception) Then
                                    ConIsTrue = True
                                End If
                            ElseIf _Condition.Substring(0, 8) = "Version:" Then
                                'Version
                                Dim Version As String = _Condition.Substring(8)
                                If AnalyseData.AI.ApplicationVersion.ToString = Version Then
                                    ConIsTrue = True
                                End If
                            End If
                        End If
                    End If
                Next
                ' Only rules whose Action has a known tag or is empty are kept, in the order they
                ' were read.
                If ConIsTrue Then
                    'Action checken
                    Dim actionOK As Boolean = False
                    If ErrorReport.Action.Contains("Download:") Then
                        actionOK = True
                    ElseIf ErrorReport.Action.Contains("Run:") Then
                        actionOK = True
                    ElseIf ErrorReport.Action.Contains("Link:") Then
                        actionOK = True
                    ElseIf ErrorReport.Action = "" Then
                        actionOK = True
                    End If

                    If actionOK Then
                        SolutionErrors.Add(ErrorReport)
                    End If
                End If
            End If
        Next
        ' Progress 100 hands the matched list to ProgressChanged as UserState.
        BackgroundWorker1.ReportProgress(100, SolutionErrors)
        
    End Sub


    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started the worker, so the dialogs below can
    ''' be shown modally from here.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If e.ProgressPercentage = 1 Then
            'Keine Verbindung. Exception
            Dim ENC As New ExceptionNoConnection(SupportID, AI.ApplicationName)
            Me.ShowInTaskbar = False
            Me.Hide()
            ENC.ShowDialog()
            Process.GetCurrentProcess.Kill()
            Exit Sub
        End If
        If e.ProgressPercentage = 100 Then
            Dim SolutionErrors As List(Of ErrorReport) = e.UserState

            ' With no matching rule the user gets the same dialog as with no connection, carrying
            ' the SupportID built in Load.
            If SolutionErrors.Count = 0 Then
                'Keine Lösung gefunden. Exception
                Dim ENC As New ExceptionNoConnection(SupportID, AI.ApplicationName)
                Me.ShowInTaskbar = False
                Me.Hide()
                ENC.ShowDialog()
                Process.GetCurrentProcess.Kill()
            Else
                Dim I As Integer = 1
                For Each SolutionError As ErrorReport In SolutionErrors
                    Dim Title As String = SolutionError.TitleDE
                    Dim Text As String = SolutionError.TextDE

                    'Action
                    Dim _SolutionType As SolutionType = SolutionType.Restart
                    If SolutionError.Action.Contains("Download:") Then
                        _SolutionType = SolutionType.Download
                    ElseIf SolutionError.Action.Contains("Run:") Then
                        _SolutionType = SolutionType.ProcessStart
                    ElseIf SolutionError.Action.Contains("Link:") Then
                        _SolutionType = SolutionType.Link
                    End If

                    ' German texts are the default; any UI culture whose English name lacks
                    ' "German" gets the English title and text.
                    If Not (CultureInfo.CurrentUICulture.EnglishName.Contains("German")) Then
                        Title = SolutionError.TitleEN
                        Text = SolutionError.TextEN
                    End If
                    Me.ShowInTaskbar = False
                    Me.Hide()
                    Dim Result As DialogResult
                    If I = SolutionErrors.Count Then
                        Dim ES As New ExceptionSolution(Title, Text, _SolutionType, True)
                        Result = ES.ShowDialog()
                    Else
                        Dim ES As New ExceptionSolution(Title, Text, _SolutionType, False)
                        Result = ES.ShowDialog()
                    End If
                    ' Cancel ends the process at once, Yes carries out the action, and any other
                    ' result moves on to the next rule.
                    If Result = DialogResult.Cancel Then
                        Process.GetCurrentProcess.Kill()
                    ElseIf Result = DialogResult.Yes Then
                        If _SolutionType = SolutionType.Link Then
                            ' Substring(5) drops the five characters of "Link:", so the tag is
                            ' expected at the very start of Action. If the start fails, a warning
                            ' is shown and the loop continues with the next rule instead of
                            ' ending.
                            Dim Value As String = SolutionError.Action.Substring(5)
                            Try
                                Diagnostics.Process.Start(Value)
                                Process.GetCurrentProcess.Kill()
                            Catch ex As Exception
                                If Not (CultureInfo.CurrentUICulture.EnglishName.Contains("German")) Then
                                    MessageBox.Show("The URL couldn't be opened.", "Defect Product", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Else
                                    MessageBox.Show("Der Link konnte nicht geöffnet werden.", "Defektes Produkt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            End Try
                        ElseIf _SolutionType = SolutionType.ProcessStart
                            ' Substring(4) drops "Run:"; the rest is passed to Process.Start
                            ' unchanged.
                            Dim Value As String = SolutionError.Action.Substring(4)
                            Try
                                Diagnostics.Process.Start(Value)
                                Process.GetCurrentProcess.Kill()
                            Catch ex As Exception
                                If Not (CultureInfo.CurrentUICulture.EnglishName.Contains("German")) Then
                                    MessageBox.Show("The step couldn't be done.", "Defect Product", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Else
                                    MessageBox.Show("Der Schritt konnte nicht durchgeführt werden.", "Defektes Produkt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            End Try
                        ElseIf _SolutionType = SolutionType.Restart
                            ' Starts a new copy from AI.CurrentEXEPath before killing this one.
                            Process.Start(AI.CurrentEXEPath)
                            Process.GetCurrentProcess.Kill()
                        ElseIf _SolutionType = SolutionType.Download
                            ' Substring(9) drops "Download:"; after the download dialog closes,
                            ' the loop goes on to the next rule rather than ending.
                            Dim DownloadLink As String = SolutionError.Action.Substring(9)
                            Dim DL As New ExceptionDownload(DownloadLink)
                            DL.ShowDialog()
                        End If
                    End If
                    ' The analyse dialog is shown again between rules and hidden before the next
                    ' one.
                    Me.ShowInTaskbar = True
                    Me.Show()
                    I += 1
                Next
                ' Reached when every rule was offered without a choice that ended the process.
                Process.GetCurrentProcess.Kill()
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' SupportID is set here before the worker starts, so it also serves as the flag that this
    ''' setup has already run.
    ''' </summary>
    Private Sub ExceptionAnalyseDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If SupportID IsNot Nothing Then Exit Sub 'Mono raises Load again when ShowInTaskbar recreates the window
        If Not (CultureInfo.CurrentUICulture.EnglishName.Contains("German")) Then
            Me.Text = "Analyzing Exception..."
            DialogTitle1.Text = "Exception Analyser"
            KryptonLabel1.Text = "Analyzing..."
        End If
        Dim AnalyseData As New AnalyseData
        AnalyseData.AI = AI
        AnalyseData.Exception = Exception
        ' The German-labelled lines hold date and time, application name and version, followed by
        ' the exception message and stack trace; this is the text SendErrorReport inserts.
        AnalyseData.Message = String.Concat("Datum: ", Now.ToLongDateString, " um ", Now.ToLongTimeString, vbNewLine, "Anwendung: ", AI.ApplicationName, vbNewLine, "Version: ", AI.ApplicationVersion.ToString, vbNewLine, Exception.Message, vbNewLine, Exception.StackTrace)
        ' The ID is the short date and long time with "/" and ":" removed, so it follows the
        ' current culture's formats; other separators, such as "." or spaces, stay in.
        AnalyseData.ID = Now.ToShortDateString.Replace("/", "") & Now.ToLongTimeString.Replace(":", "")
        SupportID = AnalyseData.ID
        BackgroundWorker1.RunWorkerAsync(AnalyseData)
    End Sub

    ''' <summary>
    ''' Set by the constructor and read by Load and ProgressChanged.
    ''' </summary>
    Public AI As ApplicationInformation
    Public Exception As Exception
    ''' <summary>
    ''' Stays Nothing until Load runs; both no-connection dialogs receive it.
    ''' </summary>
    Public SupportID As String
End Class
