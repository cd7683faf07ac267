Imports FritzBox_Monitor

''' <summary>
''' Checks how Form1 connects and reconnects, that it makes one connect at a time, the window's
''' version and update button, and the autostart entry.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ConnectsToTheFritzBox_AndReconnectsAfterItWasGone()
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1")
        OnUiThread(Sub()
                       Dim main As Form1 = Nothing
                       Using box As New FritzBoxPeer
                           main = StartMonitor()
                           box.Accept()
                           WaitFor(Function() main.lblConnected.Text = "verbunden")
                           ' The tray icon's text follows the connection state.
                           Assert.Equal("Fritzbox Anrufmonitor - verbunden", main.NotifyIcon1.Text)
                       End Using
                       ' Disposing the peer at End Using ends the connection, and Form1 shows that
                       ' it is no longer connected.
                       WaitFor(Function() main.lblConnected.Text = "nicht verbunden")
                       Assert.Equal("Fritzbox Anrufmonitor - nicht verbunden", main.NotifyIcon1.Text)
                       Using box As New FritzBoxPeer
                           box.Accept()
                           WaitFor(Function() main.lblConnected.Text = "verbunden")
                           ' Reset ends the connection abruptly instead of closing it, and Form1
                           ' must notice that too and connect again at the next Accept.
                           box.Reset()
                           WaitFor(Function() main.lblConnected.Text = "nicht verbunden")
                           Assert.Equal("Fritzbox Anrufmonitor - nicht verbunden", main.NotifyIcon1.Text)
                           box.Accept()
                           WaitFor(Function() main.lblConnected.Text = "verbunden")
                           StopMonitor(main, box)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_TriesOneConnectAtATime_WhileTheFritzBoxIsSlowToAnswer()
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1")
        OnUiThread(Sub()
                       ' The backlog is full, so the monitor's connect waits through several ticks.
                       Using box As New FritzBoxPeer(1), first As New TcpClient("127.0.0.1", 1012), second As New TcpClient("127.0.0.1", 1012)
                           Dim main As Form1 = StartMonitor()
                           Dim until As Date = Date.Now.AddSeconds(2.5)
                           WaitFor(Function() Date.Now > until)
                           ' Three accepts take the two waiting clients and the monitor's connect.
                           box.Accept() : box.Accept() : box.Accept()
                           WaitFor(Function() main.lblConnected.Text = "verbunden")
                           until = Date.Now.AddSeconds(3)
                           WaitFor(Function() Date.Now > until)
                           ' After three more seconds of ticks no further connect is waiting, so
                           ' only one attempt was made while the first one hung.
                           Assert.False(box.Pending, "Mehr als ein Verbindungsversuch")
                           StopMonitor(main, box)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutFritzBox_ShowsTheWindowWithVersion_AndHidesTheUpdateButtonWithoutUpdater()
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1")
        OnUiThread(Sub()
                       Dim main As Form1 = StartMonitor()
                       ' No peer listens, so the monitor stays unconnected but still starts.
                       WaitFor(Function() main.lblConnected.Text = "nicht verbunden")
                       main.InDenVordergrundToolStripMenuItem.PerformClick()
                       Assert.True(main.Visible)
                       Dim version As String = FileVersionInfo.GetVersionInfo(GetType(Form1).Assembly.Location).FileVersion
                       ' Button1 shows the assembly's file version with "v." in front of it.
                       Assert.Equal("v." & version, main.Button1.Text)
                       ' No updater lies beside the assembly, so Button2 stays hidden.
                       Assert.False(main.Button2.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Autostart_TheRunValueTicksTheCheckBoxAtStart_AndUntickingRemovesIt()
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1")
        Dim name As String = GetType(Form1).Assembly.GetName().Name
        ' The check box adds the entry assembly's path, which a test host does not have.
        AddCurrentKey(name, GetType(Form1).Assembly.Location)
        Using run = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
            ' The Run value is the path followed by " -autostart".
            Assert.Equal(GetType(Form1).Assembly.Location & " -autostart", run.GetValue(name).ToString)
        End Using
        OnUiThread(Sub()
                       Dim main As Form1 = StartMonitor()
                       ' At the start the existing Run value ticks CheckBox1, and unticking it
                       ' removes the value.
                       Assert.True(main.CheckBox1.Checked)
                       main.CheckBox1.Checked = False
                       Assert.False(IsInAutostart(name))
                   End Sub)
    End Sub

End Class
