' Lets the user choose whether the CheckEveryStart setting is on and save it, and offers a second
' action that unpacks an archive stored beside the executable into a folder under
' My.Settings.LastEM4Path. Settings_Load applies localized captions, mirrors the stored setting
' into two radio buttons and locks the save button until the user changes the choice. The unpack
' action uses the SevenZip library and reports success or failure in a message box.
Imports SevenZip
Imports System.IO

Public Class Settings
    ''' <summary>
    ''' Each caption is looked up through CurrentLanguage.GetValue using a shared first key and a
    ''' different second key per control.
    ''' </summary>
    Public Sub LoadLanguage()
        Me.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16249)
        KryptonLabel1.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16249)
        KryptonLabel2.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16250)
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16251)
        KryptonRadioButton1.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16198)
        KryptonRadioButton2.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16199)
        KryptonButton1.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16247)
        KryptonButton2.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16248)
        KryptonButton3.Text = My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16246)
    End Sub

    Private Sub KryptonButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so changing either one unlocks the save button.
    ''' </summary>
    Private Sub KryptonRadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonRadioButton1.CheckedChanged, KryptonRadioButton2.CheckedChanged
        KryptonButton2.Enabled = True
    End Sub

    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadLanguage()

        ' Setting Checked here raises CheckedChanged, which enables KryptonButton2.
        If My.Settings.CheckEveryStart = True Then
            KryptonRadioButton1.Checked = True
        Else
            KryptonRadioButton2.Checked = True
        End If

        ' This must run after the radio button is set, or the save button would start enabled
        ' before the user has changed anything.
        KryptonButton2.Enabled = False
    End Sub

    Private Sub KryptonButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton2.Click
        ' Only KryptonRadioButton1 is read, so selecting KryptonRadioButton2 stores False.
        My.Settings.CheckEveryStart = KryptonRadioButton1.Checked
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub KryptonButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KryptonButton3.Click
        ' Only Yes proceeds; No and Cancel leave everything unchanged.
        If MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16252, My.Resources.StringBox._16253), My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16246), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Disabling the button blocks a second run while extraction is in progress; it is
            ' re-enabled after both the success and failure paths.
            KryptonButton3.Enabled = False
            Try
                ' The native library path has to be set before the extractor is constructed.
                SevenZipBase.SetLibraryPath(Path.GetDirectoryName(My.Application.AI.CurrentEXEPath) & My.Resources.StringBox._17190)
                Dim Extractor As New SevenZipExtractor(Path.GetDirectoryName(My.Application.AI.CurrentEXEPath) & My.Resources.StringBox._16255)
                Extractor.ExtractArchive(My.Settings.LastEM4Path & My.Resources.StringBox._16258)
                Extractor.Dispose()
                If Directory.Exists(My.Settings.LastEM4Path & My.Resources.StringBox._16706) = True Then
                    Directory.Delete(My.Settings.LastEM4Path & My.Resources.StringBox._16704, True)
                End If
                MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16254), My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16249), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16256), My.Application.AI.CurrentLanguage.GetValue(My.Resources.StringBox._16245, My.Resources.StringBox._16257), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            KryptonButton3.Enabled = True
        End If
    End Sub
End Class
