Imports System.Text

Public Class LauncherStartTests

    ' The built launcher starts, its startup takes the game folder from the uninstall entry and
    ' creates ApplicationInformation, whose licence check shows LicenseForm; closing it ends the process.
    <Fact>
    Public Sub StartShowsLicenseFormAndClosingItEndsTheProcess()
        Dim Output As New StringBuilder
        Using Launcher As Process = StartMono("--trace=T:LORVETRO.LicenseForm,M:ElsaNo.Emergency.ERSBerlin.Emergency:GetEM4Path """ & LauncherExe & """", Output)
            Assert.True(WaitFor(Function() Output.ToString().Contains("LORVETRO.LicenseForm:InitializeComponent"), 60), Output.ToString())
            Dim Deadline As Date = Now.AddSeconds(60)
            While Not Launcher.HasExited AndAlso Now < Deadline
                Threading.Thread.Sleep(2000)
                Process.Start("xdotool", "key space").WaitForExit()
            End While
            If Not Launcher.HasExited Then Launcher.Kill()
            Launcher.WaitForExit()
            Assert.Contains("GetEM4Path ()[STRING:", Output.ToString())
            Assert.Contains(":" & Path.Combine(StandIns, "game") & "/]", Output.ToString())
            Assert.Contains("LORVETRO.LicenseForm:Button1_Click", Output.ToString())
            Assert.Equal(137, Launcher.ExitCode)
        End Using
    End Sub

End Class
