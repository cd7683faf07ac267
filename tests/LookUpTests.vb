Imports FritzBox_Monitor

Public Class LookUpTests

    ''' <summary>The reverse-search service: answers the path's number from a small directory.</summary>
    Private Shared Function StartService(ByVal port As Integer) As HttpListener
        Dim directory As New Dictionary(Of String, String) From {{"0301234567", "Erika Muster, Berlin"}}
        Dim service As New HttpListener
        service.Prefixes.Add("http://127.0.0.1:" & port & "/")
        service.Start()
        Dim answering As New Threading.Thread(Sub()
                                     Do While service.IsListening
                                         Try
                                             Dim context As HttpListenerContext = service.GetContext()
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

    <Fact>
    Public Sub LookUp_PutsTheAreaCodeBeforeLocalNumbers_AndAnswersEveryCase()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Ortsvorwahl = "030"
        LookUpURL = "http://127.0.0.1:" & port & "/"
        Dim service As HttpListener = StartService(port)
        Try
            Assert.Equal("Erika Muster, Berlin", LookUp("1234567"))
            Assert.Equal("Erika Muster, Berlin", LookUp("0301234567"))
            Assert.Equal("Kein Eintrag in der Rückwärtssuche", LookUp("0309999"))
            Assert.Equal("Rufnummer unterdrückt", LookUp(""))
        Finally
            service.Close()
        End Try
        Assert.Equal("Rückwärtssuche nicht erreichbar", LookUp("1234567"))
    End Sub

End Class
