''' <summary>
''' About window that sets its title and labels from the current language table when it loads,
''' closes from its button, and opens a fixed web address from each of its seven link labels. Every
''' link handler wraps the launch in an empty Catch, so if the address cannot be opened, nothing is
''' reported and the window stays as it is.
''' </summary>
Public Class About

    ''' <summary>
    ''' Each string is looked up under the "about" section by key. The method is public, so it can
    ''' also be called while the window is open to apply texts for a newly chosen language.
    ''' </summary>
    Public Sub LoadLanguage()
        Me.Text = My.Application.AI.CurrentLanguage.GetValue("about", "aboutwindow")
        KryptonLabel1.Text = My.Application.AI.CurrentLanguage.GetValue("about", "playerinfoonline")
        KryptonLabel2.Text = My.Application.AI.CurrentLanguage.GetValue("about", "fbrank")
        KryptonLabel3.Text = My.Application.AI.CurrentLanguage.GetValue("about", "cbrank")
        KryptonLabel7.Text = My.Application.AI.CurrentLanguage.GetValue("about", "pointstonext")
        KryptonLabel5.Text = My.Application.AI.CurrentLanguage.GetValue("about", "guildname")

    End Sub

    Private Sub KryptonButton1_Click(sender As Object, e As EventArgs) Handles KryptonButton1.Click
        Me.Close()
    End Sub

    Private Sub KryptonLinkLabel1_LinkClicked(sender As Object, e As EventArgs) Handles KryptonLinkLabel1.LinkClicked
        Try
            ' Process.Start is given an address instead of a program path, so the shell opens it
            ' with the default handler.
            Process.Start("http://www.rockstargames.com/")
        Catch
        End Try
        
    End Sub

    Private Sub KryptonLinkLabel2_LinkClicked(sender As Object, e As EventArgs) Handles KryptonLinkLabel2.LinkClicked
        Try
            Process.Start("http://www.syndicate-games.com/")
        Catch

        End Try
    End Sub

    Private Sub KryptonLinkLabel3_LinkClicked(sender As Object, e As EventArgs) Handles KryptonLinkLabel3.LinkClicked
        Try
            Process.Start("http://www.sharpcompress.com/")
        Catch

        End Try
    End Sub

    Private Sub KryptonLinkLabel4_LinkClicked(sender As Object, e As EventArgs) Handles KryptonLinkLabel4.LinkClicked
        Try
            Process.Start("http://www.famfamfam.com/lab/icons/silk/")
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Texts are set on Load, before the window is first shown, so the designer captions are
    ''' replaced before they appear.
    ''' </summary>
    Private Sub About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadLanguage()
    End Sub

    Private Sub KryptonLinkLabel5_LinkClicked(sender As Object, e As EventArgs) Handles KryptonLinkLabel5.LinkClicked
        Try
            Process.Start("http://ocelot.bravolin.de/")
        Catch

        End Try
    End Sub

    Private Sub KryptonLinkLabel6_LinkClicked(sender As Object, e As EventArgs) Handles KryptonLinkLabel6.LinkClicked
        Try
            Process.Start("http://ft.bravolin.de/")
        Catch

        End Try
    End Sub

    Private Sub KryptonLinkLabel7_LinkClicked(sender As Object, e As EventArgs) Handles KryptonLinkLabel7.LinkClicked
        Try
            Process.Start("http://ftc.bravolin.de/")
        Catch

        End Try
    End Sub
End Class
