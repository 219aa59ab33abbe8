' Stand-in for SharpSvn, whose run-time assemblies are Windows-only and do not load under Mono.
' Only the calls the launcher makes; each hands on to Debian's svn command-line client, which reads
' its own configuration (the http proxy among it) from the user's svn config folder.

Public Enum SvnDepth
    Unknown = -2
    Empty = 0
    Files = 1
    Children = 2
    Infinity = 3
End Enum

<Flags>
Public Enum SvnDirEntryItems
    None = 0
    Kind = 1
    Size = 2
End Enum

Public Enum SvnNodeKind
    None = 0
    File = 1
    Directory = 2
End Enum

Public Enum SvnNotifyAction
    Unknown
    UpdateDelete
    UpdateAdd
    UpdateUpdate
    UpdateReplace
    UpdateCompleted
End Enum

Public Class SvnException
    Inherits Exception

    Public Sub New(Message As String)
        MyBase.New(Message)
    End Sub
End Class

Public MustInherit Class SvnTarget
    Public MustOverride ReadOnly Property TargetName As String
End Class

Public Class SvnUriTarget
    Inherits SvnTarget

    Public ReadOnly Property Uri As Uri

    Public Sub New(Uri As String)
        Me.Uri = New Uri(Uri)
    End Sub

    Public Overrides ReadOnly Property TargetName As String
        Get
            Return Uri.AbsoluteUri
        End Get
    End Property
End Class

Public Class SvnRevisionRange
    Public ReadOnly Property StartRevision As Long
    Public ReadOnly Property EndRevision As Long

    Public Sub New(StartRevision As Long, EndRevision As Long)
        Me.StartRevision = StartRevision
        Me.EndRevision = EndRevision
    End Sub
End Class

Public Class SvnAuthentication
    Public Property DefaultCredentials As ICredentials
End Class

Public Class SvnClientArgs
    ''' <summary>
    ''' ThrowOnError, ThrowOnWarning and ThrowOnCancel are kept but not read: a failing or cancelled
    ''' call here always throws SvnException, whereas SharpSvn returns False instead when the flag
    ''' is off.
    ''' </summary>
    Public Property ThrowOnError As Boolean = True
    Public Property ThrowOnWarning As Boolean
    Public Property ThrowOnCancel As Boolean = True
    Public Event Notify As EventHandler(Of SvnNotifyEventArgs)
    Public Event Cancel As EventHandler(Of SvnCancelEventArgs)

    Friend Sub OnNotify(e As SvnNotifyEventArgs)
        RaiseEvent Notify(Me, e)
    End Sub

    Friend Function OnCancel() As Boolean
        Dim e As New SvnCancelEventArgs
        RaiseEvent Cancel(Me, e)
        Return e.Cancel
    End Function
End Class

Public Class SvnCancelEventArgs
    Inherits EventArgs

    Public Property Cancel As Boolean
End Class

Public Class SvnListArgs
    Inherits SvnClientArgs

    Public Property Depth As SvnDepth = SvnDepth.Children
    ''' <summary>
    ''' RetrieveLocks and RetrieveEntries are not passed to svn; each entry gets kind, size (when
    ''' svn gives one) and commit revision whatever they ask for.
    ''' </summary>
    Public Property RetrieveLocks As Boolean
    Public Property RetrieveEntries As SvnDirEntryItems
End Class

Public Class SvnLogArgs
    Inherits SvnClientArgs

    Public Property Range As SvnRevisionRange
End Class

Public Class SvnCheckOutArgs
    Inherits SvnClientArgs
End Class

Public Class SvnDirEntry
    Public Property NodeKind As SvnNodeKind
    Public Property FileSize As Long
    Public Property Revision As Long
End Class

Public Class SvnListEventArgs
    Inherits EventArgs

    Public Property Path As String
    Public Property Entry As SvnDirEntry
End Class

Public Class SvnLogEventArgs
    Inherits EventArgs

    Public Property Revision As Long
    Public Property Author As String
    Public Property LogMessage As String
End Class

Public Class SvnNotifyEventArgs
    Inherits EventArgs

    Public Property Action As SvnNotifyAction
    Public Property NodeKind As SvnNodeKind
    Public Property FullPath As String
End Class

Public Class SvnClient
    Implements IDisposable

    Public ReadOnly Property Authentication As New SvnAuthentication

    ''' <summary>Lists the target (svn list --xml); the paths are relative to it.</summary>
    Public Function GetList(Target As SvnTarget, Args As SvnListArgs, ByRef List As Collection(Of SvnListEventArgs)) As Boolean
        Dim Document As New XmlDocument
        Document.LoadXml(Run(Nothing, "list", "--xml", If(Args.Depth = SvnDepth.Infinity, "-R", "--depth=" & Args.Depth.ToString.ToLower), Target.TargetName))
        List = New Collection(Of SvnListEventArgs)
        ' For a folder target only the entries below it come back, since svn list leaves the
        ' folder out, unlike SharpSvn, which also reports the folder itself with an empty path.
        For Each Node As XmlElement In Document.SelectNodes("/lists/list/entry")
            Dim Entry As New SvnDirEntry
            Entry.NodeKind = If(Node.GetAttribute("kind") = "dir", SvnNodeKind.Directory, SvnNodeKind.File)
            If Node("size") IsNot Nothing Then Entry.FileSize = Long.Parse(Node("size").InnerText)
            Entry.Revision = Long.Parse(Node("commit").GetAttribute("revision"))
            List.Add(New SvnListEventArgs With {.Path = Node("name").InnerText, .Entry = Entry})
        Next
        Return True
    End Function

    ''' <summary>The log entries of the range (svn log --xml -r).</summary>
    Public Function GetLog(Target As Uri, Args As SvnLogArgs, ByRef LogItems As Collection(Of SvnLogEventArgs)) As Boolean
        Dim Document As New XmlDocument
        Document.LoadXml(Run(Nothing, "log", "--xml", "-r", Args.Range.StartRevision & ":" & Args.Range.EndRevision, Target.AbsoluteUri))
        LogItems = New Collection(Of SvnLogEventArgs)
        For Each Node As XmlElement In Document.SelectNodes("/log/logentry")
            LogItems.Add(New SvnLogEventArgs With {.Revision = Long.Parse(Node.GetAttribute("revision")),
                                                   .Author = If(Node("author") Is Nothing, "", Node("author").InnerText),
                                                   .LogMessage = If(Node("msg") Is Nothing, "", Node("msg").InnerText)})
        Next
        Return True
    End Function

    ''' <summary>Checks the target out into the folder (or updates the working copy there), notifying each item.
    ''' The caller's Windows path separators become this platform's.</summary>
    Public Function CheckOut(Target As SvnUriTarget, Path As String, Args As SvnCheckOutArgs) As Boolean
        Run(Args, "checkout", Target.TargetName, Path.Replace("\"c, IO.Path.DirectorySeparatorChar))
        Return True
    End Function

    ''' <summary>Runs svn; with Args given, each line that names an item raises Args.Notify as it comes, and
    ''' Args.Cancel is asked first: a cancel interrupts svn (as Ctrl+C does, so it releases its working copy).</summary>
    Private Function Run(Args As SvnClientArgs, ParamArray Arguments() As String) As String
        Dim Info As New ProcessStartInfo("svn")
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Info.RedirectStandardError = True
        Dim AllArguments As New List(Of String)(Arguments)
        AllArguments.AddRange({"--non-interactive", "--no-auth-cache"})
        Dim Credential As NetworkCredential = TryCast(Authentication.DefaultCredentials, NetworkCredential)
        If Credential IsNot Nothing Then AllArguments.AddRange({"--username", Credential.UserName, "--password", Credential.Password})
        Info.Arguments = String.Join(" ", AllArguments.Select(Function(a) """" & a.Replace("""", "\""") & """"))
        Using Svn As Process = Process.Start(Info)
            Dim ErrorText As Threading.Tasks.Task(Of String) = Svn.StandardError.ReadToEndAsync()
            Dim Output As New Text.StringBuilder
            Dim Line As String = Svn.StandardOutput.ReadLine()
            While Line IsNot Nothing
                Output.AppendLine(Line)
                If Args IsNot Nothing AndAlso Args.OnCancel() Then
                    Process.Start("kill", "-INT " & Svn.Id).WaitForExit()
                    Svn.WaitForExit()
                    Throw New SvnException("The operation was cancelled.")
                End If
                If Args IsNot Nothing Then Notify(Args, Line)
                Line = Svn.StandardOutput.ReadLine()
            End While
            Svn.WaitForExit()
            If Svn.ExitCode <> 0 Then Throw New SvnException(ErrorText.Result.Trim())
            Return Output.ToString()
        End Using
    End Function

    Private Shared Sub Notify(Args As SvnClientArgs, Line As String)
        If Line.Length < 6 OrElse Line.Substring(1, 4).Trim() <> "" Then Return
        Dim Action As SvnNotifyAction
        Select Case Line(0)
            Case "A"c : Action = SvnNotifyAction.UpdateAdd
            Case "U"c, "G"c : Action = SvnNotifyAction.UpdateUpdate
            Case "R"c : Action = SvnNotifyAction.UpdateReplace
            Case "D"c : Action = SvnNotifyAction.UpdateDelete
            ' Other lines, such as the closing revision line of a checkout, are not passed on, so
            ' UpdateCompleted is never raised, unlike SharpSvn, which reports it when the checkout
            ' ends.
            Case Else : Return
        End Select
        Dim FullPath As String = Line.Substring(5).Trim()
        Args.OnNotify(New SvnNotifyEventArgs With {.Action = Action, .FullPath = FullPath,
                                                   .NodeKind = If(Directory.Exists(FullPath), SvnNodeKind.Directory, SvnNodeKind.File)})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
