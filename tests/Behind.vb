Imports System.Reflection
Imports System.Runtime.Serialization
Imports Launcher = ElsaNo.Emergency.ERSBerlin

''' <summary>
''' The state past the licence check: an ApplicationInformation made without its constructor,
''' its fields filled as the constructor fills them after the check, the languages loaded with
''' Language.LanguageFile and handed to the launcher's My.Application.AI. Plus the message pump the forms need.
''' </summary>
Public Module Behind

    Public ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly LauncherExe As String = Path.Combine(BinDir, "ElsaNoEmergencyERSBerlin.exe")

    Public Function MakeAI(Optional ByVal CurrentFile As String = "Main.ftl") As ApplicationInformation
        Dim AI As ApplicationInformation = FormatterServices.GetUninitializedObject(GetType(ApplicationInformation))
        AI.ApplicationName = "ERS Berlin"
        AI.ApplicationVersion = New Version(1, 0, 0, 0)
        AI.Developer = "ElsaNo"
        AI.Year = 2012
        AI.CurrentEXEPath = LauncherExe
        AI.AppDataDir = Path.Combine(Path.GetTempPath(), "ersberlin-tests", "appdata")
        Directory.CreateDirectory(AI.AppDataDir)
        AI.Languages = New List(Of Language.LanguageFile)
        AI.IP = ""
        Dim LangChanged As MethodInfo = GetType(ApplicationInformation).GetMethod("LangChanged", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each LangFile As String In Directory.GetFiles(Path.Combine(BinDir, "LANG"))
            Dim LFF As New Language.LanguageFile(LangFile, AI)
            AddHandler LFF.LanguageChanged, Sub() LangChanged.Invoke(AI, Nothing)
            AI.Languages.Add(LFF)
            If Path.GetFileName(LangFile) = CurrentFile Then AI.CurrentLanguage = LFF
        Next
        Launcher.My.MyProject.Application.AI = AI
        Control.CheckForIllegalCrossThreadCalls = False 'a test of the workers sets it: then a control touched from one throws
        Return AI
    End Function

    ''' <summary>Pumps the message loop until the condition holds or the time is up.</summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 20) As Boolean
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        While Now < Deadline
            Application.DoEvents()
            If Condition() Then Return True
            Threading.Thread.Sleep(20)
        End While
        Return Condition()
    End Function

    ''' <summary>
    ''' While a modal loop runs, acts on each newly opened form that the filter takes (a message box is a form
    ''' under Mono); Act returns what it saw. Dispose it to stop watching.
    ''' </summary>
    Public Class DialogWatcher
        Implements IDisposable
        Private ReadOnly Timer As New Timer With {.Interval = 100}
        Private ReadOnly Known As New HashSet(Of Form)
        Public ReadOnly Seen As New List(Of String)

        Public Sub New(ByVal Filter As Func(Of Form, Boolean), ByVal Act As Func(Of Form, String))
            For Each F As Form In Application.OpenForms : Known.Add(F) : Next
            AddHandler Timer.Tick,
                Sub()
                    For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If F.Visible AndAlso Not Known.Contains(F) AndAlso Filter(F) Then
                            Known.Add(F)
                            Seen.Add(Act(F))
                        End If
                    Next
                End Sub
            Timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Timer.Dispose()
        End Sub
    End Class

    ''' <summary>Answers message boxes by clicking the button with this text (closing those without one),
    ''' and records their caption and text.</summary>
    Public Function AnswerMessageBoxes(ByVal ButtonText As String) As DialogWatcher
        Return New DialogWatcher(Function(F) F.GetType().Name = "MessageBoxForm",
                                 Function(F)
                                     Dim Text As String = F.Text & "|" & CStr(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F))
                                     If Not Click(F, ButtonText) Then F.Close()
                                     Return Text
                                 End Function)
    End Function

    ''' <summary>Clicks the first button of the form whose text is the given one; False when there is none.</summary>
    Public Function Click(ByVal Parent As Control, ByVal ButtonText As String) As Boolean
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is IButtonControl AndAlso Child.Text = ButtonText Then
                CType(Child, IButtonControl).PerformClick()
                Return True
            End If
            If Click(Child, ButtonText) Then Return True
        Next
        Return False
    End Function

    ''' <summary>A non-public field or WithEvents control of an object (the forms keep their state there).</summary>
    Public Function Field(ByVal Target As Object, ByVal Name As String) As Object
        Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public
        Dim Member As PropertyInfo = Target.GetType().GetProperty(Name, Flags)
        If Member IsNot Nothing Then Return Member.GetValue(Target)
        Return Target.GetType().GetField(Name, Flags).GetValue(Target)
    End Function

    ''' <summary>Starts a program under Mono; its output and errors are collected in Output.</summary>
    Public Function StartMono(ByVal Arguments As String, ByVal Output As Text.StringBuilder, Optional ByVal DataHome As String = Nothing) As Process
        Dim Info As New ProcessStartInfo("mono", Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        If DataHome IsNot Nothing Then Info.EnvironmentVariables("XDG_DATA_HOME") = DataHome
        Dim Child As New Process With {.StartInfo = Info}
        Dim Collect As DataReceivedEventHandler = Sub(s, e)
                                                      SyncLock Output
                                                          Output.AppendLine(e.Data)
                                                      End SyncLock
                                                  End Sub
        AddHandler Child.OutputDataReceived, Collect
        AddHandler Child.ErrorDataReceived, Collect
        Child.Start()
        Child.BeginOutputReadLine()
        Child.BeginErrorReadLine()
        Return Child
    End Function

    ''' <summary>Runs a scenario of Child in its own process (local application data under DataHome) and
    ''' returns its exit code once it has ended; a process that ends itself with Kill gives 137.</summary>
    Public Function RunChild(ByVal Arguments As String, ByVal Output As Text.StringBuilder, Optional ByVal DataHome As String = Nothing) As Integer
        Using ChildProcess As Process = StartMono("""" & Path.Combine(BinDir, "Tests.exe") & """ " & Arguments, Output, DataHome)
            If Not ChildProcess.WaitForExit(90000) Then ChildProcess.Kill()
            ChildProcess.WaitForExit()
            Return ChildProcess.ExitCode
        End Using
    End Function

    ''' <summary>A new empty folder for one test.</summary>
    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "ersberlin-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>Waits for the game stand-in's record in the game folder and returns it (name and arguments),
    ''' removing the record for the next start.</summary>
    Public Function GameStart(ByVal Game As String) As String
        Dim Record As String = Path.Combine(Game, "started.txt")
        Assert.True(WaitFor(Function() File.Exists(Record)))
        Dim Started As String = File.ReadAllText(Record).Trim()
        File.Delete(Record)
        Return Started
    End Function

    ''' <summary>The stand-ins' folder (stubs/start.sh).</summary>
    Public ReadOnly StandIns As String = If(Environment.GetEnvironmentVariable("ERS_STANDINS"), "/tmp/ersberlin-standins")

End Module
