Imports System.Text

''' <summary>
''' Paths that end the process (Process.GetCurrentProcess.Kill) run here, in a child process that a test
''' starts: "Tests.exe SCENARIO [ARGUMENT]". It builds the state behind the licence, prints each form that
''' appears ("shown TYPE: TEXT"), presses the buttons a scenario names, and is ended by the code under test.
''' </summary>
Public Module Child

    ''' <summary>
    ''' Args(0) picks the scenario and Args(1) carries its argument. The timer starts before the
    ''' scenario so that forms opened inside ShowDialog or Application.Run are still seen, because a
    ''' Windows Forms timer ticks on the message loop that those calls pump.
    ''' </summary>
    Public Sub Main(ByVal Args() As String)
        Dim AI As ApplicationInformation = MakeAI()
        ' HashSet.Add returns False for a form already handled, so a form that stays open over
        ' many ticks is printed and handled only once.
        Dim Seen As New HashSet(Of Form)
        Dim Steps As New Queue(Of Action)
        ' Keeps a second step from being dequeued while the one posted by BeginInvoke has not
        ' returned, for example while its click holds a modal box open.
        Dim Busy As Boolean = False
        Dim Watch As New Timer With {.Interval = 300}
        AddHandler Watch.Tick,
            Sub()
                ' ToList takes a snapshot because closing a form inside the loop changes
                ' Application.OpenForms.
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If F.Visible AndAlso Seen.Add(F) Then
                        Console.WriteLine("shown " & F.GetType().Name & ": " & F.Text)
                        ' Message boxes are matched by type name and closed at once, so the path
                        ' that opened them can go on.
                        If F.GetType().Name = "MessageBoxForm" Then F.Close()
                        If TypeOf F Is ExceptionNoConnection Then
                            ' The form goes into Tag so that later ticks have a control to post
                            ' the queued clicks to.
                            Watch.Tag = F
                            ' Button1 is queued last; the test for this path expects exactly two
                            ' address message boxes before the process ends.
                            For Each Name As String In {"Button2", "Button3", "Button1"}
                                Dim Button As Button = Field(F, Name)
                                ' Button is declared inside the loop body, so each lambda clicks
                                ' its own button.
                                Steps.Enqueue(Sub() Button.PerformClick())
                            Next
                        End If
                    End If
                Next
                If Not Busy AndAlso Steps.Count > 0 Then
                    Busy = True
                    Dim [Step] As Action = Steps.Dequeue()
                    ' Tag is set in the same branch that fills Steps, so it holds a form whenever
                    ' a step is waiting. BeginInvoke only posts the step, so the tick returns
                    ' before the click runs.
                    Watch.Tag.BeginInvoke(Sub()
                                              [Step]()
                                              Busy = False
                                          End Sub)
                End If
            End Sub
        Watch.Start()
        Select Case Args(0)
            Case "exception"
                AI.HandleException(New Exception("Test failure"))
            Case "updatedownload"
                Dim Dialog As New UpdateDownloadDialog(Args(1))
                Dialog.ShowDialog()
            Case "exceptiondownload"
                Dim Dialog As New ExceptionDownload(Args(1))
                Dialog.ShowDialog()
            Case "leitstelle"
                ' The game folder is stored before the sign-in form is created, so the form finds
                ' it.
                ElsaNo.Emergency.ERSBerlin.My.MySettings.Default.LastEM4Path = Args(1)
                Dim SignIn As New ElsaNo.Emergency.ERSBerlin.Login
                ' The fields are filled and the button is clicked only once the form is shown.
                AddHandler SignIn.Shown, Sub()
                                             Field(SignIn, "KryptonTextBox1").Text = "tester"
                                             Field(SignIn, "KryptonTextBox2").Text = "secret"
                                             Field(SignIn, "KryptonButton2").PerformClick()
                                         End Sub
                Application.Run(SignIn)
        End Select
        ' Printed only when the scenario returns instead of being ended.
        Console.WriteLine("returned")
    End Sub

End Module
