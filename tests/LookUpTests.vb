Imports FritzBox_Monitor

''' <summary>
''' Tests LookUp against a local HttpListener service, both directly and through the popup window.
''' </summary>
Public Class LookUpTests

    ''' <summary>Set by the service at each request; it answers once Answer is set, or after 5 s.</summary>
    Private Shared ReadOnly Asked As New Threading.ManualResetEvent(False)
    ''' <summary>
    ''' Answer starts set, so the service replies at once unless a test resets it; Asked starts
    ''' unset.
    ''' </summary>
    Private Shared ReadOnly Answer As New Threading.ManualResetEvent(True)

    ''' <summary>The reverse-search service: answers the path's number from a small directory.</summary>
    Private Shared Function StartService(ByVal port As Integer) As HttpListener
        ' Only this number is in the directory, so every other path gets a 404.
        Dim directory As New Dictionary(Of String, String) From {{"0301234567", "Erika Muster, Berlin"}}
        Dim service As New HttpListener
        service.Prefixes.Add("http://127.0.0.1:" & port & "/")
        service.Start()
        Dim answering As New Threading.Thread(Sub()
                                     ' Once the listener is closed, GetContext throws; the empty
                                     ' Catch swallows that, and the loop ends because IsListening
                                     ' is false.
                                     Do While service.IsListening
                                         Try
                                             Dim context As HttpListenerContext = service.GetContext()
                                             Asked.Set()
                                             ' Waits up to 5000 ms for Answer, so a reset Answer
                                             ' delays the reply but cannot hold it forever.
                                             Answer.WaitOne(5000)
                                             ' The number is the URL path without its leading
                                             ' slash, so /0301234567 gives 0301234567.
                                             Dim number As String = context.Request.Url.AbsolutePath.TrimStart("/"c)
                                             If directory.ContainsKey(number) Then
                                                 Dim answer() As Byte = Text.Encoding.UTF8.GetBytes(directory(number) & vbLf)
                                                 context.Response.OutputStream.Write(answer, 0, answer.Length)
                                             Else
                                                 context.Response.StatusCode = 404
                                             End If
                                             context.Response.Close()
                                         Catch
                                         End Try
                                     Loop
                                 End Sub) With {.IsBackground = True}
        answering.Start()
        Return service
    End Function

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick a free port; the port is read and the probe stopped so the
        ' service can bind to it.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    <Fact>
    Public Sub LookUp_PutsTheAreaCodeBeforeLocalNumbers_AndAnswersEveryCase()
        Dim port As Integer = FreePort()
        Ortsvorwahl = "030"
        LookUpURL = "http://127.0.0.1:" & port & "/"
        Dim service As HttpListener = StartService(port)
        Try
            ' The local number 1234567 gets Ortsvorwahl 030 put in front of it, which gives
            ' 0301234567, the number in the directory.
            Assert.Equal("Erika Muster, Berlin", LookUp("1234567"))
            ' A number that already begins with 0 is looked up as it is.
            Assert.Equal("Erika Muster, Berlin", LookUp("0301234567"))
            ' 0309999 gets the 404 and so the no-entry text, and an empty number gives the
            ' suppressed-number text.
            Assert.Equal("Kein Eintrag in der Rückwärtssuche", LookUp("0309999"))
            Assert.Equal("Rufnummer unterdrückt", LookUp(""))
        Finally
            service.Close()
        End Try
        ' After Close nothing listens on the port, so LookUp reports the service as unreachable.
        Assert.Equal("Rückwärtssuche nicht erreichbar", LookUp("1234567"))
    End Sub

    <Fact>
    Public Sub Popup_LooksTheNumberUpWithoutHoldingTheWindows()
        Dim port As Integer = FreePort()
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1", "Ortsvorwahl=030", "LookUpURL=http://127.0.0.1:" & port & "/")
        Dim service As HttpListener = StartService(port)
        ' Asked is reset so that the wait below sees only this test's request, and Answer is reset
        ' to hold the reply back.
        Asked.Reset()
        Answer.Reset()
        Try
            OnUiThread(Sub()
                           Using box As New FritzBoxPeer
                               Dim main As Form1 = StartMonitor()
                               box.Accept()
                               box.Send("RING;0;1234567;555;SIP0;")
                               ' WaitOne(0) only polls the event, so WaitFor keeps its own loop
                               ' running.
                               WaitFor(Function() Asked.WaitOne(0))
                               ' The window goes on while the service has not answered yet.
                               Assert.Equal("", CType(main.ListOfForms(0), Form2).lblDetails.Text)
                               ' Releasing the reply lets the window fill in its details.
                               Answer.Set()
                               WaitFor(Function() CType(main.ListOfForms(0), Form2).lblDetails.Text = "Erika Muster, Berlin")
                               StopMonitor(main, box)
                           End Using
                       End Sub)
        Finally
            ' Set in Finally so the service thread is never left waiting, and then the listener is
            ' closed.
            Answer.Set()
            service.Close()
        End Try
    End Sub

End Class
