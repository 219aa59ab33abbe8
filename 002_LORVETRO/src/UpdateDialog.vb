''' <summary>
''' Asks the user whether to install an update for the application described by an
''' ApplicationInformation, wording the prompt by whether the update is mandatory and by the current
''' UI culture. The answer travels through the private DR field: only the second button sets it to
''' Yes, and the closing handler copies it into the form's DialogResult, so every other way of
''' closing reports Cancel.
''' </summary>
Public Class UpdateDialog
    Private AI As ApplicationInformation
    ''' <summary>
    ''' Starts as Cancel so that closing via the first button or the window frame returns Cancel.
    ''' </summary>
    Private DR As DialogResult = Windows.Forms.DialogResult.Cancel
    Sub New(ApplicationInformation As ApplicationInformation, Optional ApplicationIcon As Bitmap = Nothing)

        ' This call is required by the designer.
        InitializeComponent()
        AI = ApplicationInformation
        ' Add any initialization after the InitializeComponent() call.
        If ApplicationIcon IsNot Nothing Then PictureBox1.Image = ApplicationIcon
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub UpdateDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any UI culture whose English name lacks the English culture name gets Russian captions,
        ' and both languages switch to must-update wording when AI.MustUpdate is set.
        If Not System.Globalization.CultureInfo.CurrentUICulture.EnglishName.Contains(Translations.LanguageStrings.CultureNames.English) Then
            Button1.Text = "Нет"
            Button2.Text = "Да"
            Me.Text = "Обновление"
            If AI.MustUpdate Then
                Me.KryptonLabel1.Text = "Для продолжения работы с программой " & AI.ApplicationName & " необходимо обновиться." & vbNewLine & "Вы согласны?"
            Else
                KryptonLabel1.Text = "Вышло обновление программы " & AI.ApplicationName & ", хотите обновить?"
            End If
        Else
            If AI.MustUpdate Then
                KryptonLabel1.Text = "In order to continue to work with " & AI.ApplicationName & " you must install an update,do you want to do it now?"
            Else
                KryptonLabel1.Text = "New version of " & AI.ApplicationName & " is available, do you want to install it now?"
            End If
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DR = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub UpdateDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, so the caller always receives DR here.
        Me.DialogResult = DR
    End Sub
End Class
