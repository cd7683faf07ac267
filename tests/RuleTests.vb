Imports FritzBox_Monitor

''' <summary>
''' Checks Form4's rule list and how Form1.CheckResolveRules matches rules by event, connect and
''' disconnect flags and number prefixes before it runs a program, exits Windows or sends a mail.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Caller 0301234567 rings receiver 555; every test in this class uses this line.
    ''' </summary>
    Private Const Ring As String = "RING;0;0301234567;555;SIP0;"

    <Fact>
    Public Sub Rules_AreAddedAndDeletedInForm4_AndApplyAtOnce()
        NewSettings("[Einstellungen]")
        OnUiThread(Sub()
                       Dim rules As Form4 = My.MyProject.Forms.Form4
                       rules.Show()
                       ' With both combo boxes on their first entries (RING and Email versenden),
                       ' the first rule is a mail rule, so it needs a valid recipient.
                       rules.TextBox1.Text = "030*"
                       rules.TextBox4.Text = "chef@example.org"
                       rules.Button1.PerformClick()
                       ' The boxes are not cleared, so the second rule keeps the caller prefix and
                       ' recipient of the first.
                       rules.ComboBox1.SelectedItem = "CALL"
                       rules.CheckBox2.Checked = True
                       rules.ComboBox2.Text = "PC Neustarten"
                       rules.Button1.PerformClick()
                       ' The receiver prefix * is TextBox2's text as the form loads, and each
                       ' check box gives True or False.
                       Assert.Equal({"RING;False;False;030*;*;Email versenden;;False;chef@example.org",
                                     "CALL;False;True;030*;*;PC Neustarten;;False;chef@example.org"},
                                    IniFunctions.GetValuesInSection(EinstellungenIni, "Rules").Cast(Of String))
                       ' SaveRules also replaced arrValues, so the rules apply without reading the
                       ' ini again.
                       Assert.Equal(2, arrValues.Count)
                       rules.ListBox1.SelectedIndex = 0
                       ' SaveRules rewrites the whole section, so the rule that is left becomes
                       ' Rule1.
                       rules.Button2.PerformClick()
                       Assert.Equal({"CALL;False;True;030*;*;PC Neustarten;;False;chef@example.org"},
                                    IniFunctions.GetValuesInSection(EinstellungenIni, "Rules").Cast(Of String))
                       Assert.Equal({"CALL;False;True;030*;*;PC Neustarten;;False;chef@example.org"}, arrValues.Cast(Of String))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Rules_FireOnTheirEventAndPrefixesOnly_AndRunProgramsAndExitWindows()
        Dim folder As String = NewSettings("[Einstellungen]")
        ' Each rule touches its own marker file, so the file's existence shows which rule fired.
        Dim marker As Func(Of String, String) = Function(name) Path.Combine(folder, name)
        Dim exitLog As String = Path.Combine(Directory.GetCurrentDirectory(), "ExitWindowsEx.log")
        File.Delete(exitLog)
        ' Only the first rule matches the ring: 089* fails on the caller and CALL on the event,
        ' while the connect rule fires only with "CONNECT" and the exit rule only with
        ' "DISCONNECT".
        arrValues = New ArrayList From {
            "RING;False;False;030*;*;/usr/bin/touch;" & marker("ring") & ";False;",
            "RING;False;False;089*;*;/usr/bin/touch;" & marker("other") & ";False;",
            "CALL;False;False;*;*;/usr/bin/touch;" & marker("call") & ";False;",
            "RING;True;False;*;555;/usr/bin/touch;" & marker("connect") & ";False;",
            "RING;False;True;*;*;PC Neustarten;;False;"}
        OnUiThread(Sub()
                       Dim main As Form1 = My.MyProject.Forms.Form1
                       Dim info As New CallInfo(FbLine(Ring))
                       ' An empty second argument stands for the ring itself, where only rules
                       ' with both flags False fire.
                       main.CheckResolveRules(info, "")
                       WaitFor(Function() File.Exists(marker("ring")))
                       main.CheckResolveRules(info, "CONNECT")
                       WaitFor(Function() File.Exists(marker("connect")))
                       ' The exit rule has not fired at the ring or at the connect.
                       Assert.False(File.Exists(exitLog))
                       main.CheckResolveRules(info, "DISCONNECT")
                       ' At DISCONNECT the exit rule runs once, and the log shows flags 6.
                       Assert.Equal({"ExitWindowsEx flags=6"}, File.ReadAllLines(exitLog))
                       ' The programs start asynchronously, so this pause gives the non-matching
                       ' rules time in which their files would appear had they fired.
                       Threading.Thread.Sleep(500)
                       Assert.False(File.Exists(marker("other")))
                       Assert.False(File.Exists(marker("call")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub MailRule_SendsTheCallWithTheStoredLogin()
        NewSettings("[Einstellungen]")
        SMTPServer = "127.0.0.1"
        UserName = "monitor@example.org"
        ' The login is stored in its encrypted form, as Form5 writes it, and the mail must be sent
        ' with it.
        Password = cls_AESWrapper.Encrypt("geheim", Passphrase, iv)
        arrValues = New ArrayList From {"RING;False;False;030*;*;Email versenden;;False;chef@example.org"}
        Dim mail As String = Nothing
        ' The sink listens on port 25, the SMTP port that the mail goes to.
        Dim sink As New TcpListener(IPAddress.Loopback, 25)
        sink.Start()
        ' The sink runs on its own thread because the UI thread sends the mail.
        Dim receiver As New Threading.Thread(Sub() mail = ReceiveMail(sink))
        receiver.Start()
        ' The sink's own certificate is trusted, as a user trusts the one of the own mail server.
        ServicePointManager.ServerCertificateValidationCallback = Function(s, certificate, chain, errors) certificate.GetCertHashString() = SinkCertificate.GetCertHashString()
        Try
            OnUiThread(Sub()
                           Dim main As Form1 = My.MyProject.Forms.Form1
                           main.CheckResolveRules(New CallInfo(FbLine(Ring)), "")
                       End Sub)
            ' Join returns False if no mail arrives within 10 seconds.
            Assert.True(receiver.Join(10000))
        Finally
            sink.Stop()
            ServicePointManager.ServerCertificateValidationCallback = Nothing
        End Try
        ' A result of Nothing means the message was sent without STARTTLS.
        Assert.True(mail IsNot Nothing, "Die Mail kam unverschlüsselt")
        Assert.Contains("From: monitor@example.org", mail)
        Assert.Contains("To: chef@example.org", mail)
        ' The body starts after the first blank line and is base64 with line breaks in it; the
        ' breaks are removed before it is decoded as UTF-8.
        Dim body As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(mail.Substring(mail.IndexOf(vbCrLf & vbCrLf) + 4).Replace(vbCrLf, "")))
        Assert.Contains("Von: 0301234567" & vbCrLf & "An: 555" & vbCrLf & "Ereignis: Klingelt an", body)
    End Sub

    ''' <summary>
    ''' Read from smtp-sink.pfx beside the test assembly; it is the certificate of the TLS handshake
    ''' and the one whose hash the validation callback compares.
    ''' </summary>
    Private Shared ReadOnly SinkCertificate As New System.Security.Cryptography.X509Certificates.X509Certificate2(
        Path.Combine(Path.GetDirectoryName(GetType(RuleTests).Assembly.Location), "smtp-sink.pfx"), "")

    ''' <summary>
    ''' An SMTP sink for one mail that offers STARTTLS: returns the message as it was sent, or
    ''' Nothing when it came unencrypted.
    ''' </summary>
    Private Shared Function ReceiveMail(ByVal sink As TcpListener) As String
        Using client As TcpClient = sink.AcceptTcpClient()
            Dim reader As New StreamReader(client.GetStream())
            Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
            Dim message As New Text.StringBuilder
            Dim secure As System.Net.Security.SslStream = Nothing
            ' The server speaks first, as SMTP requires.
            writer.WriteLine("220 sink")
            Do
                Dim command As String = reader.ReadLine()
                If command Is Nothing OrElse command.StartsWith("QUIT") Then Exit Do
                ' EHLO gets a reply of several lines: "250-sink" here and "250 STARTTLS" at the
                ' end of the loop, which offers STARTTLS.
                If command.StartsWith("EHLO") Then writer.WriteLine("250-sink")
                If command.StartsWith("STARTTLS") Then
                    writer.WriteLine("220 go on")
                    ' After "220 go on" the client starts TLS on the same network stream, and the
                    ' reader and writer are replaced so that later commands are read decrypted.
                    secure = New System.Net.Security.SslStream(client.GetStream())
                    secure.AuthenticateAsServer(SinkCertificate)
                    reader = New StreamReader(secure)
                    writer = New StreamWriter(secure) With {.AutoFlush = True, .NewLine = vbCrLf}
                    ' Continue Do skips the 250 reply, because STARTTLS is answered only with 220.
                    Continue Do
                End If
                If command.StartsWith("DATA") Then
                    writer.WriteLine("354 go on")
                    Dim line As String = reader.ReadLine()
                    ' The message ends at a line that holds only a dot, which is not kept, and the
                    ' 250 ok after the loop acknowledges it.
                    Do Until line = "."
                        message.Append(line).Append(vbCrLf)
                        line = reader.ReadLine()
                    Loop
                End If
                writer.WriteLine(If(command.StartsWith("EHLO"), "250 STARTTLS", "250 ok"))
            Loop
            writer.WriteLine("221 bye")
            ' Only a session that went through STARTTLS returns the message.
            Return If(secure Is Nothing, Nothing, message.ToString())
        End Using
    End Function

End Class
