Imports FritzBox_Monitor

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
                           Assert.Equal("Fritzbox Anrufmonitor - verbunden", main.NotifyIcon1.Text)
                       End Using
                       WaitFor(Function() main.lblConnected.Text = "nicht verbunden")
                       Assert.Equal("Fritzbox Anrufmonitor - nicht verbunden", main.NotifyIcon1.Text)
                       Using box As New FritzBoxPeer
                           box.Accept()
                           WaitFor(Function() main.lblConnected.Text = "verbunden")
                           StopMonitor(main, box)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutFritzBox_ShowsTheWindowWithVersion_AndHidesTheUpdateButtonWithoutUpdater()
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1")
        OnUiThread(Sub()
                       Dim main As Form1 = StartMonitor()
                       WaitFor(Function() main.lblConnected.Text = "nicht verbunden")
                       main.InDenVordergrundToolStripMenuItem.PerformClick()
                       Assert.True(main.Visible)
                       Dim version As String = FileVersionInfo.GetVersionInfo(GetType(Form1).Assembly.Location).FileVersion
                       Assert.Equal("v." & version, main.Button1.Text)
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
            Assert.Equal(GetType(Form1).Assembly.Location & " -autostart", run.GetValue(name).ToString)
        End Using
        OnUiThread(Sub()
                       Dim main As Form1 = StartMonitor()
                       Assert.True(main.CheckBox1.Checked)
                       main.CheckBox1.Checked = False
                       Assert.False(IsInAutostart(name))
                   End Sub)
    End Sub

End Class
