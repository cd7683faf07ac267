Imports FritzBox_Monitor

''' <summary>
''' Opens the dialogs through their My.Forms instances and checks what they write to
''' Einstellungen.ini and to the globals.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub PhoneBook_SavesChangesAndDeletesEntries_AndFillBoxesShowsAnEntry()
        NewSettings("[Einstellungen]")
        OnUiThread(Sub()
                       Dim book As Form3 = My.MyProject.Forms.Form3
                       book.Show()
                       ' For a number that has no own entry, the details box gets ReadString's
                       ' empty default.
                       book.FillBoxes("0301234567")
                       Assert.Equal("", book.TextBox2.Text)
                       book.TextBox2.Text = "Max Mustermann" & vbCrLf & "Berlin"
                       ' Saving turns the typed line break into the vbcrlf marker in the ini and
                       ' adds the number to the list.
                       book.Button1.PerformClick()
                       Assert.Equal("Max MustermannvbcrlfBerlin", IniFunctions.ReadString(EinstellungenIni, "Entries", "0301234567", ""))
                       Assert.Equal({"0301234567"}, book.ListBox1.Items.Cast(Of String))
                       ' Button1 writes under whatever TextBox1 holds, so changing only the number
                       ' saves a second key with the same details and keeps the first key.
                       book.TextBox1.Text = "089555"
                       book.Button1.PerformClick()
                       book.FillBoxes("0301234567")
                       Assert.Equal("Max Mustermann" & vbCrLf & "Berlin", book.TextBox2.Text)
                       ' After FillBoxes, TextBox1 holds the first number again, so Button2
                       ' deletes that key and clears both boxes.
                       book.Button2.PerformClick()
                       Assert.Equal({"089555"}, book.ListBox1.Items.Cast(Of String))
                       ' The "-1" default shows that the key is gone, not just empty.
                       Assert.Equal("-1", IniFunctions.ReadString(EinstellungenIni, "Entries", "0301234567", "-1"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Settings_AreSavedWithTheEncryptedPassword_AndApplyAtOnce()
        NewSettings("[Einstellungen]")
        ' These start values are the opposite of what the dialog saves, so the asserts show that
        ' the click changed the globals.
        bPopups = True
        Password = ""
        OnUiThread(Sub()
                       Dim settings As Form5 = My.MyProject.Forms.Form5
                       settings.Show()
                       settings.TextBox1.Text = "030"
                       settings.TextBox2.Text = "127.0.0.1"
                       settings.TextBox3.Text = "monitor@example.org"
                       settings.TextBox4.Text = "geheim"
                       settings.CheckBox1.Checked = False
                       settings.CheckBox2.Checked = True
                       ' Button1 writes the ini and closes the dialog, and the asserts below run
                       ' after the UI-thread call returns.
                       settings.Button1.PerformClick()
                   End Sub)
        Dim stored As String = IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "Password", "")
        ' The stored text differs from the typed password but decrypts back to it with the same
        ' Passphrase and iv.
        Assert.NotEqual("geheim", stored)
        Assert.Equal("geheim", cls_AESWrapper.Decrypt(stored, Passphrase, iv))
        Assert.Equal("0", IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "Popups", ""))
        Assert.Equal("1", IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "AutoSave", ""))
        Assert.Equal("127.0.0.1", IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "SMTPServer", ""))
        Assert.False(bPopups)
        Assert.True(bAutoSave)
        Assert.Equal(stored, Password)
        Assert.Equal("030", Ortsvorwahl)
    End Sub

    <Fact>
    Public Sub FritzBoxHost_ChangedWhileDisconnected_IsUsedAtTheNextConnect_AndSaved()
        ' A host name that never resolves keeps the monitor unconnected at the start.
        NewSettings("[Einstellungen]", "FbIP=fritz.box.invalid")
        OnUiThread(Sub()
                       Using box As New FritzBoxPeer
                           Dim main As Form1 = StartMonitor()
                           WaitFor(Function() main.lblConnected.Text = "nicht verbunden")
                           Dim dialog As Form6 = My.MyProject.Forms.Form6
                           dialog.Show(main)
                           ' Form6 fills its box from Form1's current host each time it becomes
                           ' visible.
                           Assert.Equal("fritz.box.invalid", dialog.TextBox1.Text)
                           dialog.TextBox1.Text = "127.0.0.1"
                           dialog.Button1.PerformClick()
                           Assert.Equal("127.0.0.1", main.TextBox1.Text)
                           box.Accept()
                           WaitFor(Function() main.lblConnected.Text = "verbunden")
                           StopMonitor(main, box)
                       End Using
                   End Sub)
        ' The new host is also saved in the ini, so it is used again at the next start.
        Assert.Equal("127.0.0.1", IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "FbIP", ""))
    End Sub

End Class
