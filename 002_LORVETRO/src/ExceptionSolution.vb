''' <summary>
''' Shows a solution for a reported issue with a title and text, offering to close, ignore or carry
''' out the solution. The caption of the action button depends on the solution type and the UI
''' language. The user's choice goes into the DR field, and the FormClosing handler copies it into
''' DialogResult for the caller to read.
''' </summary>
Public Class ExceptionSolution

    Private SolutionType As ExceptionAnalyseDialog.SolutionType

    ''' <summary>
    ''' Stays Cancel unless Button2 or Button3 is clicked, so Button1 and the window's close box
    ''' both report Cancel.
    ''' </summary>
    Private DR As DialogResult = System.Windows.Forms.DialogResult.Cancel

    Sub New(Title As String, Text As String, SolutionType As ExceptionAnalyseDialog.SolutionType, LastSolution As Boolean)
        InitializeComponent()


        DialogTitle1.Text = Title
        KryptonWrapLabel1.Text = Text
        Me.SolutionType = SolutionType
        ' For the last solution the Ignore choice is removed, and the action button moves into
        ' Ignore's spot so no gap is left.
        If LastSolution Then
            Button3.Left = Button2.Left
            Button2.Enabled = False
            Button2.Hide()
        End If
        ' Matches culture names such as "German (Germany)". Any other UI culture gets English
        ' captions, while German keeps the designer texts for the other buttons.
        If Not System.Globalization.CultureInfo.CurrentUICulture.EnglishName.Contains("German") Then
            Me.Text = "Solution to an Issue"
            Button1.Text = "Close"
            Button2.Text = "Ignore"
            ' A solution type other than these four leaves Button3 with its designer text.
            If SolutionType = ExceptionAnalyseDialog.SolutionType.Download Then
                Button3.Text = "Download"
            ElseIf SolutionType = ExceptionAnalyseDialog.SolutionType.Link Then
                Button3.Text = "Open Website"
            ElseIf SolutionType = ExceptionAnalyseDialog.SolutionType.ProcessStart Then
                Button3.Text = "Help file"
            ElseIf SolutionType = ExceptionAnalyseDialog.SolutionType.Restart Then
                Button3.Text = "Restart AquaOcelot!"
            End If
        Else
            If SolutionType = ExceptionAnalyseDialog.SolutionType.Download Then
                Button3.Text = "Herunterladen"
            ElseIf SolutionType = ExceptionAnalyseDialog.SolutionType.Link Then
                Button3.Text = "Website öffnen"
            ElseIf SolutionType = ExceptionAnalyseDialog.SolutionType.ProcessStart Then
                Button3.Text = "Beheben"
            ElseIf SolutionType = ExceptionAnalyseDialog.SolutionType.Restart Then
                Button3.Text = "AquaOcelot! neustarten"
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ExceptionSolution_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every way of closing runs through here, so the caller always receives the last value
        ' stored in DR.
        Me.DialogResult = DR
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        DR = System.Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        DR = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
End Class
