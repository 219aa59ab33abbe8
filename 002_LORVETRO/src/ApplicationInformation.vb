' Runs application startup in the constructor. It compares the running executable's MD5 hash
' against expected values. On a mismatch it either opens a developer dialog, when a developer
' session and key file verify, or shows a license dialog and kills the process. It then stores the
' identity fields, prepares the per-user data folder, removes a Start Menu folder and picks the
' current language from the LANG folder. If a public IP lookup succeeds, the nested MySQL helper
' checks for a differing version, may offer a download and records a launch counter.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports MySql.Data.MySqlClient
Imports System.Data
Imports System.Data.Common
Imports System.Net
Imports System.IO
Imports System.Text

Public Class ApplicationInformation

#Region "New"

    ''' <summary>
    ''' Creates a new instance of the ApplicationInformation class.
    ''' </summary>
    ''' <param name="ApplicationName">Name of the application.</param>
    ''' <param name="ApplicationVersion">Version of the application.</param>
    ''' <param name="Developer">Developer or company name.</param>
    ''' <param name="DevYear">First year of developing or copyright year.</param>
    ''' <param name="CheckForUpdates">If true, the program checks for updates.</param>
    ''' <param name="MustUpdate">If true and CheckForUpdates is set, the program stops when the update is declined.</param>
    ''' <param name="CreateAppDir">If true, the program tries to create the AppDataDir.</param>
    ''' <param name="OriginalLangFile">Original language file. It is used when no other language file matches.</param>
    Public Sub New(ByVal ApplicationName As String,
                   ByVal ApplicationVersion As Version,
                   ByVal Developer As String,
                   ByVal DevYear As Integer,
                   ByVal CheckForUpdates As Boolean,
                   ByVal MustUpdate As Boolean,
                   ByVal CreateAppDir As Boolean,
                   ByVal ClearAppDir As Boolean,
                   ByVal IsMultilingual As Boolean,
                   Optional ByVal OriginalLangFile As String = "Main.ftl",
                   Optional ByVal LastLanguageFile As String = "")

        ' Visual styles are enabled first so that every dialog shown later in this constructor
        ' (license, developer, update) is drawn with themed controls.
        Application.EnableVisualStyles()

        Dim CurrentEXEMD5Hash As String
        Dim CorrectEXEMD5Hash As String = ""
        Dim CorrectEXEMD5Hash_Debug As String = ""

        ' The path assumes the executable is named after the assembly with an .exe extension. It
        ' is set before IsDeveloperEnabled runs because that function reads CurrentEXEPath.
        CurrentEXEPath = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"
        CurrentEXEMD5Hash = FileFunctions.GetFileMD5(CurrentEXEPath)

        Dim CorrectEXE As Boolean = False

        ' Either the release hash or the debug hash counts as a match. A mismatch leads into the
        ' developer or license branch below.
        If CurrentEXEMD5Hash = CorrectEXEMD5Hash Then CorrectEXE = True
        If CurrentEXEMD5Hash = CorrectEXEMD5Hash_Debug Then CorrectEXE = True

        If CorrectEXE = False Then
            ' On a mismatch, a False result here shows the license dialog and kills the process,
            ' so the field assignments below are never reached.
            If IsDeveloperEnabled() = True Then
                ' Each failed check throws, so the single Catch handles all of them the same way:
                ' license dialog, then process kill. Only when every check passes does the
                ' developer dialog open and construction continue.
                Try
                    Dim CurrentEXE As String = CurrentEXEPath
                    If Not File.Exists(CurrentEXE) Then Throw New Exception("CurrentEXE does not exists.")
                    Dim Hash_CurrentEXE As String = FileFunctions.GetFileMD5(CurrentEXE)
                    Dim Size_CurrentEXE As Long = FileFunctions.GetFileSize(CurrentEXE)

                    ' The key folder is named by the MD5 of the executable's directory, so running
                    ' the executable from another folder points to a different key folder.
                    Dim ADD As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Contoso Tools\" & StringFunctions.MD5StringHash(Path.GetDirectoryName(CurrentEXE))
                    If Not Directory.Exists(ADD) Then Throw New Exception("CurrentEXE app data does not exists.")

                    ' The expected key is the Base64 of the MD5 of the file size joined with a
                    ' GetHardwareID result. It must equal the whole text of a file named by the
                    ' executable's hash. A missing file makes ReadAllText throw into the Catch.
                    Dim ADDKey As String = StringFunctions.Base64Encode(StringFunctions.MD5StringHash(Size_CurrentEXE.ToString & HardwareFunctions.GetHardwareID("Anwender")))
                    If Not File.ReadAllText(ADD & "\" & Hash_CurrentEXE & ".ADDK") = ADDKey Then Throw New Exception("Wrong ADDK.")

                    Dim DevForm As DeveloperForm
                    DevForm = New DeveloperForm
                    DevForm.ShowDialog()
                Catch ex As Exception
                    Dim LF As New LicenseForm
                    LF.ShowDialog()
                    ' Kill ends the process right after the dialog closes, whatever its result, so
                    ' nothing later in the constructor runs.
                    Process.GetCurrentProcess.Kill()
                End Try
            Else
                Dim LF As New LicenseForm
                LF.ShowDialog()
                Process.GetCurrentProcess.Kill()
            End If
        End If

        Me.ApplicationName = ApplicationName
        Me.ApplicationVersion = ApplicationVersion
        Me.Developer = Developer
        Me.CheckUpdate = CheckForUpdates
        Me.MustUpdate = MustUpdate
        Me.Year = DevYear

        ' Builds roaming AppData\Developer\ApplicationName, with "/" removed from the developer
        ' and "/", "\", "." and "|" removed from the name. For example, "A/B" and "My.App" give
        ' ...\AB\MyApp.
        Me.AppDataDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & Developer.Replace("/", "") & "\" & ApplicationName.Replace("/", "").Replace("\", "").Replace(".", "").Replace("|", "")

        ' Clearing runs before creating, so with both flags set the folder is recreated empty.
        ' Failures, such as a folder that does not exist, are ignored.
        If ClearAppDir = True Then
            Try
                Directory.Delete(AppDataDir, True)
            Catch ex As Exception
            End Try
        End If

        If CreateAppDir = True Then
            Try
                Directory.CreateDirectory(AppDataDir)
            Catch ex As Exception
            End Try
        End If

        ' An existing Start Menu folder for this developer and application under local AppData is
        ' deleted recursively. Errors are swallowed so startup continues.
        Try
            Dim ShortcutFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Microsoft\Windows\Start Menu\Programs\" & Developer & "\" & ApplicationName

            If Directory.Exists(ShortcutFolder) = True Then
                Directory.Delete(ShortcutFolder, True)
            End If
        Catch ex As Exception
        End Try

        ' The language is chosen from three sources in order: the file matching LastLanguageFile,
        ' then a file listing the OS culture's English name, then OriginalLangFile. If all three
        ' fail, the constructor throws.
        If IsMultilingual = True Then
            ' A missing LANG folder or original file throws out of the constructor, even though
            ' the original file is only the last fallback.
            If Directory.Exists(My.Application.Info.DirectoryPath & "\LANG") = False Then Throw New Exception("The language directory was not found.")
            If File.Exists(My.Application.Info.DirectoryPath & "\LANG\" & OriginalLangFile) = False Then Throw New Exception("The language file " & OriginalLangFile & " was not found.")

            Dim LastLanguageLoaded As Boolean = False
            ' Every file in LANG is tried, and files whose LanguageFile constructor throws are
            ' skipped silently. Each loaded file has its LanguageChanged routed to LangChanged.
            For Each LangFile As String In Directory.GetFiles(My.Application.Info.DirectoryPath & "\LANG")
                Try
                    Dim LFF As Language.LanguageFile
                    LFF = New Language.LanguageFile(LangFile, Me)
                    AddHandler LFF.LanguageChanged, AddressOf LangChanged
                    Languages.Add(LFF)
                    ' LastLanguageFile may be a bare file name or a full path. The first test
                    ' compares the file name only, the second the full path returned by GetFiles.
                    ' If several files match, the last one wins.
                    If Path.GetFileName(LangFile) = LastLanguageFile Then
                        LastLanguageLoaded = True
                        CurrentLanguage = LFF
                    ElseIf LangFile = LastLanguageFile Then
                        LastLanguageLoaded = True
                        CurrentLanguage = LFF
                    End If
                Catch ex As Exception
                End Try
            Next

            If LastLanguageLoaded = False Then
                Dim LanguageLoadedBOS As Boolean = False
                Dim CurrentOSLanguage As String = System.Globalization.CultureInfo.CurrentCulture.EnglishName
                ' There is no Exit For, so when several files list the OS language, the last
                ' matching one in Languages becomes current.
                For Each LangFile As Language.LanguageFile In Languages
                    If LangFile.OSLanguages.Contains(CurrentOSLanguage) Then
                        LanguageLoadedBOS = True
                        CurrentLanguage = LangFile
                    End If
                Next
                If LanguageLoadedBOS = False Then
                    Dim OrLanguageLoaded As Boolean = False
                    For Each LangFile As Language.LanguageFile In Languages
                        If Path.GetFileName(LangFile.FileName) = OriginalLangFile Then OrLanguageLoaded = True : CurrentLanguage = LangFile
                    Next
                    If OrLanguageLoaded = False Then Throw New Exception("No language could be set.")
                End If
            End If
        End If

        ' All network work is wrapped so that failures in the IP lookup, update check or counter
        ' never stop startup. Inside this block, only the MustUpdate kill can end the process.
        Try
            Try
                Dim request As HttpWebRequest = HttpWebRequest.Create("http://www.contoso-tools.example/getip.php")
                request.Method = "POST"
                request.ContentType = ""
                request.ContentLength = 0
                ' The 4000 ms timeout bounds the wait on an unreachable server. On failure IP
                ' stays empty and the database block is skipped.
                request.Timeout = 4000

                Dim response As HttpWebResponse = request.GetResponse()
                Dim receiveStream As Stream = response.GetResponseStream()
                Dim readStream As StreamReader = New StreamReader(receiveStream, System.Text.Encoding.Default)
                Me.IP = readStream.ReadToEnd()

                readStream.Close()
                receiveStream.Close()
                response.Close()

            Catch ex As Exception
            End Try

            ' A non-empty response from the IP lookup is taken as the sign that the server is
            ' reachable before any database connection is made.
            If Not Me.IP = "" Then

                Dim sql As MySQL

                sql = New MySQL("mysql.contoso-tools.example", "<db-user>", "<db-password>")
                If CheckUpdate = True Then
                    If sql.CheckForUpdate(ApplicationName, ApplicationVersion) = True Then
                        Dim AppImage As Bitmap = Nothing
                        ' An optional image named after the assembly with a .png extension, next
                        ' to the executable, is loaded. If it is missing or cannot be loaded,
                        ' Nothing is passed to the dialog.
                        If File.Exists(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".png") Then
                            Try
                                AppImage = Image.FromFile(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".png")
                            Catch ex As Exception
                            End Try
                        End If
                        Dim ad As New UpdateDialog(Me, AppImage)
                        ' Any result other than Yes declines the update. With MustUpdate set the
                        ' process is then killed; otherwise startup continues. On Yes the download
                        ' dialog receives the value GetFile reads for this application.
                        If Not ad.ShowDialog = Windows.Forms.DialogResult.Yes Then
                            If MustUpdate = True Then
                                Process.GetCurrentProcess.Kill()
                            End If
                        Else
                            Dim UD As New UpdateDownloadDialog(sql.GetFile(ApplicationName))
                            UD.ShowDialog()
                        End If
                    End If
                End If
                ' The counter is recorded on every run whose IP lookup returned text, whether or
                ' not an update was offered or accepted.
                sql.AddCounter(ApplicationName)

            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Wraps the application database as a primary connection built from the given server and
    ''' credentials, a second connection and a DualDB pairing of the two. CheckForUpdate, AddCounter
    ''' and GetFile all query DB1 only.
    ''' </summary>
    Private Class MySQL

        Public DB1 As Database.Connection
        Public DB2 As Database.Connection
        Public DualDB As Database.DualDB

#Region "New"

        Public Sub New(ByVal Server As String, ByVal User As String, ByVal Password As String)

            DB1 = New Database.Connection(New Database.URL(Server, User, Password, "FT.Ocelot"))
            DB2 = New Database.Connection(New Database.URL("FT.Ocelot", "", "", ""))
            DualDB = New Database.DualDB(DB1, DB2, Database.DualDB.Database.DB1, "Languages", False)

        End Sub

#End Region

        Public Function CheckForUpdate(ByVal ApplicationName As String, ByVal CurrentVersion As Version) As Boolean

            DB1.GetConnection()

            Dim SQLCommand1 As MySqlCommand = New MySqlCommand("SELECT * FROM Application WHERE ApplicationName = @ApplicationName", DB1.GetConnection())
            SQLCommand1.Parameters.AddWithValue("@ApplicationName", ApplicationName)
            Dim SQLAdapter As MySqlDataAdapter = New MySqlDataAdapter(SQLCommand1)

            Dim Table As DataTable = New DataTable()
            SQLAdapter.Fill(Table)

            If Table.Rows.Count = 0 Then Return False

            Dim LinkValue As String = Table.Rows(0)(1)
            If Not LinkValue = CurrentVersion.ToString Then Return True

            Return False

        End Function

        ''' <summary>
        ''' Each call inserts a new Counter row with Value 1, so launches are counted as rows rather
        ''' than by incrementing one stored value.
        ''' </summary>
        Public Function AddCounter(ByVal ApplicationName As String) As Boolean

            DB1.GetConnection()

            Dim SQLCommand1 As MySqlCommand = New MySqlCommand("INSERT INTO Counter (Value,ApplicationName) VALUES (@Value,@ApplicationName)", DB1.GetConnection())
            SQLCommand1.Parameters.AddWithValue("@Value", 1)
            SQLCommand1.Parameters.AddWithValue("@ApplicationName", ApplicationName)
            SQLCommand1.ExecuteNonQuery()

            Return Nothing

        End Function

        ''' <summary>
        ''' Returns the third column of the application's first row, or an empty string when no row
        ''' exists. The constructor passes the result to UpdateDownloadDialog.
        ''' </summary>
        Public Function GetFile(ByVal ApplicationName As String) As String

            DB1.GetConnection()

            Dim SQLCommand1 As MySqlCommand = New MySqlCommand("SELECT * FROM Application WHERE ApplicationName = @ApplicationName", DB1.GetConnection())
            SQLCommand1.Parameters.AddWithValue("@ApplicationName", ApplicationName)
            Dim SQLAdapter As MySqlDataAdapter = New MySqlDataAdapter(SQLCommand1)

            Dim Table As DataTable = New DataTable()
            SQLAdapter.Fill(Table)

            If Table.Rows.Count = 0 Then Return ""

            Return Table.Rows(0)(2)

        End Function

    End Class

#End Region

    ''' <summary>
    ''' For each running process with the fixed name, launches that process's executable with a
    ''' /LMM: argument holding CurrentEXEPath and waits one second. It then checks for a key file
    ''' named by the MD5 of today's short date, inside a folder named by the MD5 of a GetHardwareID
    ''' result. The mode is on when the file's Base64-decoded text equals the current Windows user
    ''' name.
    ''' </summary>
    Private Function IsDeveloperEnabled() As Boolean

        Dim DeveloperModeEnabled As Boolean = False
        For Each ProcessObject As Process In Process.GetProcesses
            If ProcessObject.ProcessName = "Contoso Tools Developer Userinterface" Then
                Dim Devapp As String = ProcessObject.Modules(0).FileName
                Process.Start(Devapp, "/LMM:" & CurrentEXEPath & """")
                ' The wait gives the launched program time to create the key file before it is
                ' checked.
                Call ProcessFunctions.Wait(1000)
                Dim ADD As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Contoso Tools\" & StringFunctions.MD5StringHash(HardwareFunctions.GetHardwareID(CurrentEXEPath))
                If Directory.Exists(ADD) Then
                    Dim EXL As String = "\"
                    ' The key file name follows the current date in the current culture's short
                    ' date format, so a file made on one day no longer matches on the next.
                    If File.Exists(ADD & EXL & StringFunctions.MD5StringHash(DateAndTime.Now.ToShortDateString) & ".ADDK") Then
                        Dim HashAsTDay As String = File.ReadAllText(ADD & EXL & StringFunctions.MD5StringHash(DateAndTime.Now.ToShortDateString) & ".ADDK")
                        If StringFunctions.Base64Decode(HashAsTDay) = Environment.UserName Then DeveloperModeEnabled = True
                    End If
                End If
            End If
        Next

        Return DeveloperModeEnabled

    End Function

#Region "Variables"

    Public ApplicationName As String
    Public ApplicationVersion As Version
    Public Developer As String
    Public CurrentEXEPath As String
    Public CheckUpdate As Boolean
    Public MustUpdate As Boolean
    Public Year As Integer
    Public AppDataDir As String
    Public HasInternet As Boolean
    ''' <summary>
    ''' Filled by the constructor with every language file that loaded. After a successful
    ''' multilingual construction, CurrentLanguage is one of these entries.
    ''' </summary>
    Public Languages As New List(Of Language.LanguageFile)
    Public CurrentLanguage As Language.LanguageFile
    ''' <summary>
    ''' Holds the raw response text of the IP lookup. It stays empty when the lookup fails, which
    ''' skips all database work.
    ''' </summary>
    Public IP As String = ""
    Public HardwareID As String

    ''' <summary>
    ''' Raised through LangChanged whenever any loaded LanguageFile raises its own LanguageChanged.
    ''' </summary>
    Event LanguageChanged()

    Private Sub LangChanged()
        RaiseEvent LanguageChanged()
    End Sub

#End Region

    ''' <summary>
    ''' A Year earlier than the current year gives "© Year-CurrentYear! Developer". A Year equal to
    ''' or later than the current year gives only "© CurrentYear! Developer".
    ''' </summary>
    Public ReadOnly Property CopyrightString()
        Get
            If Year < Now.Year Then Return "© " & Year.ToString & "-" & Now.Year.ToString & "! " & Developer Else Return "© " & Now.Year.ToString & "! " & Developer
        End Get
    End Property


    ''' <summary>
    ''' Shows the exception analysis dialog modally and passes this instance along with the
    ''' exception.
    ''' </summary>
    Public Function HandleException(ByVal Exception As Exception)
        Dim EAD As New ExceptionAnalyseDialog(Exception, Me)
        EAD.ShowDialog()
    End Function

End Class
