' Stand-in for the web servers that the launcher and LORVETRO call (login service, update server, hit
' counter, address echo, downloads). Mono's web calls reach it through http_proxy, so it answers the
' code's own addresses by their Host; an https call comes as CONNECT, and its TLS ends here with the stand-in
' certificate (trusted by Mono's store through start.sh). The pages are answered by an HttpListener on
' INNER_PORT, to which PORT relays. Usage:
'   StandInServer PORT FILES_FOLDER USERS_FILE SVN_REPOSITORY CERTIFICATE_PFX INNER_PORT
'   POST login-service.example/req/login.php   u, p: "true" when the pair is a line u:p of USERS_FILE
'   updates.example/Revision.php               DownloadID;MirrorID;Base64(server name, archive address,
'                                              picture address, picture link, archive size);revision
'   updates.example/CurrentRevision.php        the repository's youngest revision
'   www.downloads.example/.../ws_hitupdate.php ids=N: counts the hits of N and answers the count
'   */getip.php, ifconfig.me/ip                the caller's address
'   anything else                              the file FILES_FOLDER/host/path
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading
Imports System.Web

Module Server

    Private FilesFolder As String
    Private UsersFile As String
    Private Repository As String
    Private ReadOnly Hits As New Dictionary(Of String, Integer)
    Private Certificate As X509Certificate2
    Private InnerPort As Integer

    Sub Main(ByVal Args() As String)
        FilesFolder = Path.GetFullPath(Args(1))
        UsersFile = Args(2)
        Repository = Args(3)
        Certificate = New X509Certificate2(Args(4))
        InnerPort = CInt(Args(5))
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://*:" & InnerPort & "/")
        Listener.Start()
        Dim Front As New TcpListener(IPAddress.Loopback, CInt(Args(0)))
        Front.Start()
        Dim Accepting As New Thread(Sub()
                                        While True
                                            Dim Client As TcpClient = Front.AcceptTcpClient()
                                            Dim Relaying As New Thread(Sub() Relay(Client)) With {.IsBackground = True}
                                            Relaying.Start()
                                        End While
                                    End Sub) With {.IsBackground = True}
        Accepting.Start()
        Console.WriteLine("listening on " & Args(0))
        While True
            Dim Context As HttpListenerContext = Listener.GetContext()
            Try
                Answer(Context)
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                Context.Response.StatusCode = 500
            End Try
            Context.Response.Close()
        End While
    End Sub

    ''' <summary>One proxy connection: a CONNECT is answered and its TLS ended with the stand-in certificate;
    ''' then what the client sends goes on to the listener and its answers come back.</summary>
    Private Sub Relay(ByVal Client As TcpClient)
        Dim Inner As New TcpClient("127.0.0.1", InnerPort)
        Try
            Dim Outer As Stream = Client.GetStream()
            Dim Head As New List(Of Byte)
            While Head.Count < 4 OrElse Encoding.ASCII.GetString(Head.ToArray(), Head.Count - 4, 4) <> vbCrLf & vbCrLf
                Dim Read As Integer = Outer.ReadByte()
                If Read < 0 Then Return
                Head.Add(CByte(Read))
            End While
            If Encoding.ASCII.GetString(Head.ToArray()).StartsWith("CONNECT ") Then
                Dim Reply As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                Outer.Write(Reply, 0, Reply.Length)
                Dim Secure As New SslStream(Outer)
                Secure.AuthenticateAsServer(Certificate)
                Outer = Secure
            Else
                Inner.GetStream().Write(Head.ToArray(), 0, Head.Count)
            End If
            Dim Back As New Thread(Sub()
                                       Try
                                           Inner.GetStream().CopyTo(Outer)
                                       Catch
                                       End Try
                                       Client.Close()
                                   End Sub) With {.IsBackground = True}
            Back.Start()
            Outer.CopyTo(Inner.GetStream())
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            Inner.Close()
            Client.Close()
        End Try
    End Sub

    Private Sub Answer(ByVal Context As HttpListenerContext)
        Dim Host As String = Context.Request.Url.Host
        Dim Page As String = Context.Request.Url.AbsolutePath
        Console.WriteLine(Context.Request.HttpMethod & " " & Context.Request.Url.ToString())
        If Host = "login-service.example" AndAlso Page = "/req/login.php" Then
            Dim Form = HttpUtility.ParseQueryString(New StreamReader(Context.Request.InputStream).ReadToEnd())
            Dim Known As Boolean = File.ReadAllLines(UsersFile).Contains(Form("u") & ":" & Form("p"))
            Send(Context, If(Known, "true", "false"))
        ElseIf Host = "updates.example" AndAlso Page = "/Revision.php" Then
            Dim Archive As String = Path.Combine(FilesFolder, "updates.example", "files", "ERSBerlin.7z")
            Dim Parts As String() = {"ERS Berlin mirror", "http://updates.example/files/ERSBerlin.7z", "http://updates.example/files/banner.png",
                                     "http://updates.example/", New FileInfo(Archive).Length.ToString()}
            Send(Context, "1;1;" & String.Join(";", Parts.Select(Function(p) Convert.ToBase64String(Encoding.UTF8.GetBytes(p)))) & ";" & Youngest())
        ElseIf Host = "updates.example" AndAlso Page = "/CurrentRevision.php" Then
            Send(Context, Youngest())
        ElseIf Page.EndsWith("/ws_hitupdate.php") Then
            Dim Id As String = Context.Request.QueryString("ids")
            SyncLock Hits
                Hits(Id) = If(Hits.ContainsKey(Id), Hits(Id), 0) + 1
                Send(Context, Hits(Id).ToString())
            End SyncLock
        ElseIf Page = "/getip.php" OrElse (Host = "ifconfig.me" AndAlso Page = "/ip") Then
            Send(Context, Context.Request.RemoteEndPoint.Address.ToString())
        Else
            Dim Requested As String = Path.GetFullPath(Path.Combine(FilesFolder, Host, Page.TrimStart("/"c)))
            If Requested.StartsWith(FilesFolder) AndAlso File.Exists(Requested) Then
                Dim Data As Byte() = File.ReadAllBytes(Requested)
                Context.Response.ContentLength64 = Data.Length
                Context.Response.OutputStream.Write(Data, 0, Data.Length)
            Else
                Context.Response.StatusCode = 404
            End If
        End If
    End Sub

    Private Function Youngest() As String
        Dim Info As New ProcessStartInfo("svnlook", "youngest """ & Repository & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Svnlook As Process = Process.Start(Info)
            Dim Revision As String = Svnlook.StandardOutput.ReadToEnd().Trim()
            Svnlook.WaitForExit()
            Return Revision
        End Using
    End Function

    Private Sub Send(ByVal Context As HttpListenerContext, ByVal Text As String)
        Dim Data As Byte() = Encoding.UTF8.GetBytes(Text)
        Context.Response.ContentLength64 = Data.Length
        Context.Response.OutputStream.Write(Data, 0, Data.Length)
    End Sub

End Module
