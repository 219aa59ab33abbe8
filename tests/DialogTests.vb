Imports System.Globalization
Imports System.Reflection
Imports System.Text
Imports System.Threading

' ApplicationInformation's update check and counter, the exception and update dialogs,
' LORVETRO's own controls and forms.
Public Class DialogTests

    ''' <summary>
    ''' The watcher acts only on this dialog and clicks the named button. ShowDialog blocks until
    ''' that click closes the dialog and then returns the result the button set. Using disposes the
    ''' watcher afterwards, so it can't act on later dialogs.
    ''' </summary>
    Private Shared Function ShowAndPress(ByVal Dialog As Form, ByVal ButtonName As String) As DialogResult
        Using Watch As New DialogWatcher(Function(F) F Is Dialog, Function(F)
                                                                     Field(F, ButtonName).PerformClick()
                                                                     Return F.Text
                                                                 End Function)
            Return Dialog.ShowDialog()
        End Using
    End Function

    <Fact>
    Public Sub UpdateCheckFindsANewerVersionItsFileAndCountsTheStart()
        ' The nested type isn't public, so it is created by reflection. Sql is declared As Object,
        ' so the calls on it below are late bound.
        Dim Sql As Object = Activator.CreateInstance(GetType(ApplicationInformation).GetNestedType("MySQL", BindingFlags.NonPublic), "127.0.0.1", "<db-user>", "<db-password>")
        Dim Name As String = "Test " & Guid.NewGuid().ToString("N")
        Dim Insert As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO Application VALUES (@Name, '1.2.0.0', 'http://downloads.example/Setup.exe')", Sql.DB1.GetConnection())
        Insert.Parameters.AddWithValue("@Name", Name)
        Insert.ExecuteNonQuery()
        Assert.True(Sql.CheckForUpdate(Name, New Version(1, 0, 0, 0)))
        Assert.False(Sql.CheckForUpdate(Name, New Version(1, 2, 0, 0)))
        Assert.False(Sql.CheckForUpdate("Unknown " & Name, New Version(1, 0, 0, 0)))
        Assert.Equal("http://downloads.example/Setup.exe", Sql.GetFile(Name))
        ' The name is new, so after one AddCounter the sum of its counter rows must be 1.
        Sql.AddCounter(Name)
        Dim Count As New MySql.Data.MySqlClient.MySqlCommand("SELECT SUM(Value) FROM Counter WHERE ApplicationName = @Name", Sql.DB1.GetConnection())
        Count.Parameters.AddWithValue("@Name", Name)
        Assert.Equal(1, Convert.ToInt32(Count.ExecuteScalar()))
    End Sub

    <Fact>
    Public Sub ExceptionWithoutDatabaseShowsNoConnectionWhoseButtonsTryTheirAddressesThenEnds()
        Dim Output As New StringBuilder
        ' 137 differs from the 0 that a normal return from the child's Main gives, so the child
        ' must have been ended by the code under test.
        Assert.Equal(137, RunChild("exception", Output))
        Dim Lines As String() = Output.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Contains("shown ExceptionNoConnection: Error al realizar la operación", Lines)
        Assert.Equal(2, Lines.Count(Function(L) L = "shown MessageBoxForm: No se pudo abrir la dirección"))
    End Sub

    <Fact>
    Public Sub ExceptionSolutionLabelsItsActionAndAnswersByItsButtons()
        ' The culture is set to English so that the button texts below have fixed values.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Dim Labels As New Dictionary(Of ExceptionAnalyseDialog.SolutionType, String) From {
            {ExceptionAnalyseDialog.SolutionType.Download, "Download"}, {ExceptionAnalyseDialog.SolutionType.Link, "Open Website"},
            {ExceptionAnalyseDialog.SolutionType.ProcessStart, "Help file"}, {ExceptionAnalyseDialog.SolutionType.Restart, "Restart AquaOcelot!"}}
        For Each Label In Labels
            ' The text of Button3 depends on the solution type alone.
            Assert.Equal(Label.Value, CType(Field(New ExceptionSolution("T", "X", Label.Key, False), "Button3"), Button).Text)
        Next
        ' Each button gives its own result: Button3 gives Yes, Button2 gives Ignore and Button1
        ' gives Cancel.
        Assert.Equal(DialogResult.Yes, ShowAndPress(New ExceptionSolution("Title", "Text", ExceptionAnalyseDialog.SolutionType.Link, False), "Button3"))
        Assert.Equal(DialogResult.Ignore, ShowAndPress(New ExceptionSolution("Title", "Text", ExceptionAnalyseDialog.SolutionType.Link, False), "Button2"))
        Assert.Equal(DialogResult.Cancel, ShowAndPress(New ExceptionSolution("Title", "Text", ExceptionAnalyseDialog.SolutionType.Link, False), "Button1"))
        ' The last constructor argument set to True disables Button2.
        Assert.False(CType(Field(New ExceptionSolution("T", "X", ExceptionAnalyseDialog.SolutionType.Link, True), "Button2"), Button).Enabled)
    End Sub

    <Theory>
    <InlineData("exceptiondownload")>
    <InlineData("updatedownload")>
    Public Sub DownloadDialogsFetchSetupStartItAndEnd(ByVal Scenario As String)
        Dim DataHome As String = NewFolder()
        ' The URL becomes Args(1) in the child, and the data folder confines everything the child
        ' writes.
        Assert.Equal(137, RunChild(Scenario & " http://downloads.example/Setup.exe", New StringBuilder, DataHome))
        ' Single requires exactly one started.txt anywhere under the data folder.
        Dim Started As String = Directory.GetFiles(DataHome, "started.txt", SearchOption.AllDirectories).Single()
        Assert.Contains("Setup.exe", File.ReadAllText(Started))
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(Started), "Setup.exe")))
    End Sub

    <Fact>
    Public Sub UpdateDownloadReportsAFailedDownload()
        Dim Output As New StringBuilder
        ' A missing file lets the child return normally with exit code 0, after it shows a message
        ' box.
        Assert.Equal(0, RunChild("updatedownload http://downloads.example/Missing.exe", Output, NewFolder()))
        Assert.Contains("shown MessageBoxForm", Output.ToString())
    End Sub

    <Fact>
    Public Sub UpdateDialogTextsFollowCultureAndMustUpdateAndItAnswersYes()
        Dim AI As ApplicationInformation = MakeAI()
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Dim Dialog As New UpdateDialog(AI)
        Assert.Equal(DialogResult.Yes, ShowAndPress(Dialog, "Button2"))
        ' Read after the dialog was shown, so the text checked is the one the shown dialog had.
        Assert.Equal("New version of ERS Berlin is available, do you want to install it now?", Field(Dialog, "KryptonLabel1").Text)
        ' MustUpdate changes the label text, and the dialog is then closed with Button1, which
        ' gives Cancel.
        AI.MustUpdate = True
        Dialog = New UpdateDialog(AI)
        Assert.Equal(DialogResult.Cancel, ShowAndPress(Dialog, "Button1"))
        Assert.StartsWith("In order to continue to work with ERS Berlin", Field(Dialog, "KryptonLabel1").Text)
        ' The title follows the UI culture that is current when the dialog is created.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru-RU")
        Dialog = New UpdateDialog(AI)
        ShowAndPress(Dialog, "Button1")
        Assert.Equal("Обновление", Dialog.Text)
    End Sub

    <Fact>
    Public Sub DialogTitleTakesItsFontFromTheLanguageUnitAndTheButtonBarPaints()
        Assert.Equal("Tahoma", New DialogTitle().Font.OriginalFontName)
        Dim Bar As New DialogButtonBarPanel With {.Size = New Size(100, 40)}
        Using Picture As New Bitmap(100, 40)
            Bar.DrawToBitmap(Picture, New Rectangle(0, 0, 100, 40))
            ' The middle pixel must be the bar's fill colour, 240, 240, 240.
            Assert.Equal(Color.FromArgb(240, 240, 240).ToArgb(), Picture.GetPixel(50, 20).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub DeveloperAndLicenseFormsCloseByTheirButton()
        For Each Dialog As Form In {New DeveloperForm(), New LicenseForm()}
            ShowAndPress(Dialog, "Button1")
            ' Button1 must hide each form.
            Assert.False(Dialog.Visible)
        Next
    End Sub

End Class
