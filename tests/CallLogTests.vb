Imports FritzBox_Monitor

''' <summary>
''' Runs Form1 against a FritzBoxPeer on the UI thread and checks how the call monitor lines become
''' list items, groups, popups and the saved log.
''' </summary>
Public Class CallLogTests

    <Fact>
    Public Sub CallLog_GroupsEachCall_AddsTheDuration_AndCounts_WithPopupsOff()
        ' Popups=0 keeps ListOfForms empty, which the test asserts at the end.
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1", "Popups=0")
        OnUiThread(Sub()
                       Using box As New FritzBoxPeer
                           Dim main As Form1 = StartMonitor()
                           box.Accept()
                           ' Connection 0 rings, connects and ends after 125 seconds, connection 1
                           ' calls out and ends after 0 seconds, and connection 7 ends without
                           ' having begun while the monitor ran.
                           box.Send("RING;0;1234567;555;SIP0;", "CONNECT;0;1;1234567;", "DISCONNECT;0;125;",
                                    "CALL;1;2;555;0309999;SIP0;", "DISCONNECT;1;0;", "DISCONNECT;7;30;")
                           ' Each line becomes one item, so the six lines give six items.
                           WaitFor(Function() main.ListView1.Items.Count = 6)
                           ' The end of a call begun before the start joins no other call.
                           Assert.Null(main.ListView1.Items(5).Group)
                           ' Only connections with a start line (RING or CALL) get a group, so
                           ' connection 7 adds none.
                           Assert.Equal(2, main.ListView1.Groups.Count)
                           Dim incoming As ListViewGroup = main.ListView1.Groups(0)
                           ' 125 seconds is 2 minutes 5 seconds (2 × 60 + 5), which is added to
                           ' the header of the incoming call's group.
                           Assert.Matches("^Eingehender Anruf \(\d\d:\d\d:\d\d Uhr\) - Dauer: 2 Minuten 5 Sekunden$", incoming.Header)
                           ' The RING, CONNECT and DISCONNECT of connection 0 are its members.
                           Assert.Equal(3, incoming.Items.Count)
                           ' A duration of 0 leaves the header as it was.
                           Assert.Matches("^Ausgehender Anruf \(\d\d:\d\d:\d\d Uhr\)$", main.ListView1.Groups(1).Header)
                           ' Subitems 1 and 2 are left out; the others show the CALL line's fields
                           ' in column order, with connection 1 in column 3 and extension 2 in the
                           ' last column, 7.
                           Assert.Equal({"CALL", "1", "555", "0309999", "SIP0", "2"},
                                        Enumerable.Range(0, 8).Except({1, 2}).Select(Function(i) main.ListView1.Items(3).SubItems(i).Text))
                           ' The count in the group box title follows the six items.
                           Assert.Equal("Telefonereignisse (6):", main.GroupBox2.Text)
                           Assert.Empty(main.ListOfForms)
                           StopMonitor(main, box)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Popup_ShowsTheOwnEntry_ChangesIcons_Stacks_AndFadesAfterDisconnect()
        ' The own entry holds the literal vbcrlf marker, which the popup must turn back into a
        ' line break.
        NewSettings("[Einstellungen]", "FbIP=127.0.0.1", "[Entries]", "0301234567=Max MustermannvbcrlfBerlin")
        OnUiThread(Sub()
                       Using box As New FritzBoxPeer
                           Dim main As Form1 = StartMonitor()
                           box.Accept()
                           ' With no Popups key in the settings, a RING opens a Form2 window.
                           box.Send("RING;0;0301234567;555;SIP0;")
                           WaitFor(Function() main.ListOfForms.Count = 1)
                           Dim first As Form2 = CType(main.ListOfForms(0), Form2)
                           WaitFor(Function() first.lblDetails.Text = "Max Mustermann" & vbCrLf & "Berlin")
                           ' Caller and receiver are shown in one label, joined by the arrow.
                           Assert.Equal("0301234567    >>    555", first.lblCallerReceiver.Text)
                           box.Send("CONNECT;0;1;0301234567;", "CALL;1;2;555;0309999;SIP0;")
                           ' The CONNECT gives the first window its connect image and starts its
                           ' stopwatch, and the CALL on connection 1 opens a second window.
                           WaitFor(Function() main.ListOfForms.Count = 2 AndAlso first.pbConDis.Image IsNot Nothing)
                           Assert.True(first.tmrStopwatch.Enabled)
                           Dim second As Form2 = CType(main.ListOfForms(1), Form2)
                           ' The newer window is placed above the older one, so the windows stack
                           ' upward.
                           Assert.True(second.Top < first.Top)
                           ' Without a reverse-search address the lookup has no answer.
                           WaitFor(Function() second.lblDetails.Text = "Rückwärtssuche nicht erreichbar")
                           ' Ending connection 0 after 3 seconds stops the first window's
                           ' stopwatch and starts its close timer, after which the window leaves
                           ' ListOfForms while the second one stays.
                           box.Send("DISCONNECT;0;3;")
                           WaitFor(Function() first.tmrClose.Enabled)
                           Assert.False(first.tmrStopwatch.Enabled)
                           WaitFor(Function() main.ListOfForms.Count = 1 AndAlso main.ListOfForms(0) Is second)
                           StopMonitor(main, box)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub LogFile_IsReloadedAtStart_SavesAndRestores_AndClears()
        Dim folder As String = NewSettings("[Einstellungen]", "FbIP=127.0.0.1", "Popups=0")
        OnUiThread(Sub()
                       Using box As New FritzBoxPeer
                           Dim main As Form1 = StartMonitor()
                           box.Accept()
                           ' One call that lasts 61 seconds, which reads back as 1 minute 1
                           ' second.
                           box.Send("RING;0;1234567;555;SIP0;", "DISCONNECT;0;61;")
                           WaitFor(Function() main.ListView1.Items.Count = 2)
                           ' What Form1_FormClosing does with AutoSave=1.
                           mod_Global.Save(main.ListView1, XMLFile)
                           StopMonitor(main, box)
                       End Using
                   End Sub)
        ' A second start in a new UI-thread call reloads XMLFile, rebuilding the items, the group
        ' header and the image indices.
        OnUiThread(Sub()
                       Dim main As Form1 = StartMonitor()
                       Assert.Equal("Telefonereignisse (2)", main.GroupBox2.Text)
                       Assert.EndsWith("Uhr) - Dauer: 1 Minuten 1 Sekunden", main.ListView1.Groups(0).Header)
                       Assert.Equal("1234567", main.ListView1.Items(0).SubItems(4).Text)
                       ' The DISCONNECT item gets image index 3 back from the file.
                       Assert.Equal(3, main.ListView1.Items(1).ImageIndex)
                       ' Clearing empties the list and sets the count to 0, while XMLFile keeps
                       ' the call, which Load then puts back.
                       main.AktuellesProtokollLeerenToolStripMenuItem.PerformClick()
                       Assert.Equal(0, main.ListView1.Items.Count)
                       Assert.Equal("Telefonereignisse (0)", main.GroupBox2.Text)
                       mod_Global.Load(main.ListView1, XMLFile)
                       Assert.Equal("DISCONNECT", main.ListView1.Items(1).Text)
                   End Sub)
    End Sub

End Class
