' A Windows Forms dialog reports a failed server connection and offers links to support web pages.
' It keeps a support ID and an application name from its constructor. On load it switches its
' captions to Spanish unless the UI culture is English. Clicking a link button opens a page in the
' default browser, and a localized warning appears if the browser cannot be started.
Imports System.Globalization
Imports System.Windows.Forms

Public Class ExceptionNoConnection

    ''' <summary>
    ''' Support identifier from the constructor, read only when Button3 builds its link.
    ''' </summary>
    Private ID As String
    Private AppName As String

    ''' <summary>
    ''' Both values are stored after InitializeComponent and are not used until a button is clicked.
    ''' </summary>
    Sub New(ByVal SupportID As String, ByVal ApplicationName As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        ID = SupportID
        AppName = ApplicationName
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ExceptionNoConnection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any culture whose English name lacks "English" gets Spanish text, so "French (France)"
        ' shows Spanish while "English (United Kingdom)" keeps the designer captions.
        If Not CultureInfo.CurrentUICulture.EnglishName.Contains("English") Then
            Me.Text = "Error al realizar la operación"
            DialogTitle1.Text = "Error al realizar la operación"
            KryptonLabel1.Text = "No se pudo establecer la conexión con el servidor debido a un error de red."
            Button2.Text = "Obtener Soporte"
            Button1.Text = "Cerrar"
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' Both values are Base64-encoded into the query string, and a failure to start the
            ' browser is caught so the click handler does not throw.
            Process.Start("http://support.example/redirect/Error.aspx?ID=" & LORVETRO.StringFunctions.Base64Encode(ID) & "&App=" & LORVETRO.StringFunctions.Base64Encode(AppName))
        Catch ex As Exception
            ' Uses the same culture test as Load so the warning matches the dialog's language.
            If Not CultureInfo.CurrentUICulture.EnglishName.Contains("English") Then
                MessageBox.Show("Verifique que puede acceder a Internet y revise la configuración del Firewall.", "No se pudo abrir la dirección", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("Verify your connection to Internet is active and check your firewall configuration.", "The link could not be opened", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            ' Opens the contact page without the ID or application name, with the same failure
            ' handling as Button3.
            Process.Start("http://support.example/contact.aspx")
        Catch ex As Exception
            If Not CultureInfo.CurrentUICulture.EnglishName.Contains("English") Then
                MessageBox.Show("Verifique que puede acceder a Internet y revise la configuración del Firewall.", "No se pudo abrir la dirección", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("Verify your connection to Internet is active and check your firewall configuration.", "The link could not be opened", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
End Class
