' Form class whose only shown behavior is closing when Button1 is clicked.
Imports System.Windows.Forms
Imports ComponentFactory.Krypton.Toolkit
Public Class DeveloperForm


    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()


    End Sub
End Class
