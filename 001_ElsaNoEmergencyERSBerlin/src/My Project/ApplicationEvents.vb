Imports System.IO

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>The application's information, licence and languages, created at startup.</summary>
        Public AI As LORVETRO.ApplicationInformation
        ''' <summary>Set by the command-line switch --debug: the forms write their error files.</summary>
        Public DebugMode As Boolean = False
        ''' <summary>True when this process cannot write into the game folder.</summary>
        Public UAC As Boolean = False

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            DebugMode = e.CommandLine.Contains("--debug")
            If My.Settings.LastEM4Path = "" Then My.Settings.LastEM4Path = Emergency.GetEM4Path()
            UAC = Not CanWriteInto(My.Settings.LastEM4Path)
            AI = New LORVETRO.ApplicationInformation("ERS Berlin", Info.Version, "ElsaNo", 2012, True, False, True, False, True, "Main.ftl")
            AddHandler AI.LanguageChanged, AddressOf LanguageChanged
            Form1.SVNUrl = "http://svn.mod-updates.example/svn/languages"
            Form1.RevisionURL = "http://updates.example/CurrentRevision.php"
        End Sub

        ''' <summary>Shows the chosen language in every open window that loads its texts.</summary>
        Private Sub LanguageChanged()
            For Each OpenForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                If OpenForm.GetType().GetMethod("LoadLanguage") IsNot Nothing Then CallByName(OpenForm, "LoadLanguage", CallType.Method)
            Next
        End Sub

        Private Shared Function CanWriteInto(ByVal Folder As String) As Boolean
            Try
                Dim Probe As String = Path.Combine(Folder, Path.GetRandomFileName())
                File.WriteAllText(Probe, "")
                File.Delete(Probe)
                Return True
            Catch
                Return False
            End Try
        End Function

    End Class

End Namespace
