' Main window of a tray call monitor. It connects over TCP to a router, reads its call events line
' by line, and shows each event as a grouped row in ListView1, with optional popups. A connect
' thread creates Client and its streams, then starts a reader thread that hands every line to
' SafeAddToLV. SafeAddToLV moves the work to the UI thread, parses the semicolon-separated fields
' and calls NewPopupWindow. Client, the streams and ReaderThread are shared by the connect thread,
' the reader thread, tmrConnected and FormClosing, and tmrConnected calls ConnectToFB again
' whenever Client is not connected. Settings and rules are read from an ini file at load, and
' CheckResolveRules, reachable from other forms, matches a CallInfo against those rules and runs
' their actions.
Imports System.Net.Sockets
Imports System.IO
Imports System.Threading
Public Class Form1

    Private Delegate Sub myDelegate(ByVal MSG As String)
    ''' <summary>
    ''' One NetworkStream taken from Client is wrapped by both streamW and streamR. The connect
    ''' thread sets all three, the reader thread reads streamR, and FormClosing disposes them.
    ''' </summary>
    Private stream As System.Net.Sockets.NetworkStream
    Private streamW As StreamWriter
    Private streamR As StreamReader
    Private Client As TcpClient
    Private IP As String
    ''' <summary>
    ''' The port is fixed; only the host comes from TextBox1.
    ''' </summary>
    Private Port As Integer = 1012
    Private ReaderThread As System.Threading.Thread
    Private ConnectThread As System.Threading.Thread
    ''' <summary>
    ''' Number of popups stacked upward from the bottom-right corner. NewPopupWindow raises it by
    ''' one for each new popup and uses it for the vertical offset.
    ''' </summary>
    Friend PopupIndent As Integer = 0
    ''' <summary>
    ''' Open popups, each holding the CallInfo of its own message in Tag. Both the CONNECT row logic
    ''' in SafeAddToLV and the icon refresh in NewPopupWindow search this list.
    ''' </summary>
    Friend ListOfForms As New List(Of Form)
    Private UnloadFromContextMenu As Boolean = False
    ''' <summary>
    ''' Set once the first popup arms tmrWCH, so the timer is started only one time.
    ''' </summary>
    Private bWCH As Boolean = False
    ''' <summary>
    ''' Groups of calls still open, identified by the connection ID in Tag. A newer RING or CALL
    ''' with the same ID replaces the entry.
    ''' </summary>
    Private ListOfGroups As New List(Of ListViewGroup)
    Private FileName As String = Reflection.Assembly.GetExecutingAssembly().GetName().Name
    Private FileNameWE As String = IO.Path.Combine(Application.StartupPath, FileName + ".exe")
    ''' <summary>
    ''' The file version is read from the executable on disk, while the assembly version comes from
    ''' metadata; Button1 shows both.
    ''' </summary>
    Private FileVersion As String = FileVersionInfo.GetVersionInfo(FileNameWE).FileVersion
    Private oAssembly As System.Reflection.AssemblyName = Reflection.Assembly.GetExecutingAssembly().GetName()
    Private AssemblyVersion As String = oAssembly.Version.ToString
    <Runtime.InteropServices.DllImport("user32",
       CharSet:=Runtime.InteropServices.CharSet.Ansi,
       ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function ShowWindow(ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Long
    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim bAutoStart As Boolean = False
        Dim IPAdress As String
        Dim FileInfo As IO.FileInfo
        Dim index As Integer
        If Environment.GetCommandLineArgs.Length > 1 Then
            For Each element As String In Environment.GetCommandLineArgs()
                ' Index 0 is the program path, so only the real arguments are checked, and the
                ' match ignores case.
                If index > 0 Then
                    If element.ToLower = "-autostart" Then bAutoStart = True
                End If
                index += 1
            Next
        End If
        ' The form starts fully transparent and Form1_Shown hides it before restoring opacity, so
        ' no window flashes up at startup.
        Me.Opacity = 0
        ContextMenuStrip2.Items(0).Image = ImageList1.Images.Item(7)
        ContextMenuStrip2.Items(1).Image = ImageList1.Images.Item(8)
        Button1.Text = "v." + FileVersion
        ' Einstellungen aus der Ini Datei einlesen und anwenden
        ' 1. FbIP
        IPAdress = IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "FbIP", "fritz.box")
        TextBox1.Text = IPAdress
        ' 2. Ortsvorwahl
        Ortsvorwahl = IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "Ortsvorwahl", "")
        LookUpURL = IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "LookUpURL", "")
        ' 3. SMTPServer
        SMTPServer = IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "SMTPServer", "")
        ' 4. UserName
        UserName = IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "UserName", "")
        ' 5. Password
        Password = IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "Password", "")
        ' Popups aktiviert?
        bPopups = CBool(IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "Popups", "1"))
        ' AutoSave?
        bAutoSave = CBool(IniFunctions.ReadString(EinstellungenIni, "Einstellungen", "AutoSave", "0"))
        ' Every value of the Rules section, one rule string per entry, which CheckResolveRules
        ' later splits on semicolons.
        arrValues = IniFunctions.GetValuesInSection(EinstellungenIni, "Rules")
        ' The tray icon starts with image 5, the same image SafeAddToLV sets on disconnect;
        ' ConnectToFB_Thread switches it to image 4 once connected.
        NotifyIcon1.Icon = Icon.FromHandle(CType(ImageList1.Images.Item(5), System.Drawing.Bitmap).GetHicon)
        ' Starts the connect thread and returns at once; the connection completes in the
        ' background.
        ConnectToFB()
        If IsInAutostart(Reflection.Assembly.GetExecutingAssembly().GetName().Name) Then
            ' Setting Checked raises CheckBox1_CheckedChanged, which finds the entry already
            ' present and leaves it alone.
            CheckBox1.Checked = True
        End If
        NotifyIcon1.BalloonTipIcon = ToolTipIcon.None
        NotifyIcon1.BalloonTipText = "Anrufmonitor wurde gestartet"
        NotifyIcon1.ShowBalloonTip(100)
        ' If Command Line contains -autostart do not set to front on startup
        If bAutoStart = False AndAlso Not Client Is Nothing AndAlso Not Client.Connected Then
            WindowState = FormWindowState.Normal
            Me.Visible = True
        End If
        ' Check if Update exists and start update checker
        FileInfo = New IO.FileInfo(IO.Path.Combine(Application.StartupPath, "Auto-Update.exe"))
        If FileInfo.Exists Then
            ' StartUpdateCecker waits for the updater to exit, so Load is held for up to five
            ' seconds here.
            StartUpdateCecker()
        Else
            ' When the updater is not next to the executable, the manual update button is hidden.
            Button2.Visible = False
        End If
        ' Load events
        If IO.File.Exists(XMLFile) Then mod_Global.Load(ListView1, XMLFile)
        GroupBox2.Text = "Telefonereignisse (" + ListView1.Items.Count.ToString + ")"
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The window is hidden before it becomes opaque. The tray icon's double-click or the
        ' InDenVordergrund menu item brings it back.
        Me.Hide()
        Me.Opacity = 100
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. Connect failures are swallowed, which leaves Client unconnected so
    ''' that tmrConnected retries; the client of the attempt before is closed once the new one
    ''' stands in its place.
    ''' </summary>
    Private Sub ConnectToFB_Thread()
        ' Because Client is replaced before the old client is closed, and is never set to Nothing
        ' here, tmrConnected_Tick always finds an object when it reads Client.Connected.
        Dim OldClient As TcpClient = Client
        Client = New TcpClient
        If OldClient IsNot Nothing Then OldClient.Close()
        Try
            Client.Connect(ResolveDNS(IP), Port)
        Catch ex As Exception
        End Try
        If Client IsNot Nothing Then
            If Client.Connected Then
                ' Reader and writer must exist before the reader thread starts, since that thread
                ' reads streamR straight away.
                stream = Client.GetStream
                streamW = New StreamWriter(stream)
                streamR = New StreamReader(stream)
                ' NotifyIcon belongs to the UI thread, so the connected icon and tooltip are set
                ' through Invoke.
                Me.Invoke(New MethodInvoker(Sub()
                                                NotifyIcon1.Icon = Icon.FromHandle(CType(ImageList1.Images.Item(4), System.Drawing.Bitmap).GetHicon)
                                                NotifyIcon1.Text = "Fritzbox Anrufmonitor - verbunden"
                                            End Sub))
                ReaderThread = New System.Threading.Thread(AddressOf Me.ReadMessagesFormFritzBox)
                ' As a background thread, the reader does not keep the process alive after the
                ' form closes.
                ReaderThread.IsBackground = True
                ReaderThread.Start()
            End If
        End If
    End Sub

    Private Sub ConnectToFB()
        ' Connecting on a separate thread keeps DNS lookup and the TCP connect from blocking the
        ' UI. The host is read here, on the UI thread, and an attempt still running is not joined by
        ' another.
        If ConnectThread IsNot Nothing AndAlso ConnectThread.IsAlive Then Exit Sub
        IP = TextBox1.Text
        ConnectThread = New System.Threading.Thread(AddressOf Me.ConnectToFB_Thread)
        ConnectThread.IsBackground = True
        ConnectThread.Start()
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close asks for confirmation, and Close() from the Beenden menu item counts
        ' as one. Answering No hides the form and cancels the close; other close reasons go
        ' straight to saving and teardown.
        If e.CloseReason = CloseReason.UserClosing Then
            Dim dr As DialogResult =
            MessageBox.Show("Wollen Sie den Fritzbox Anrufmonitor wirklich beenden? Mit 'Nein' wird das Programm minimiert.",
            "Fritzbox Anrufmonitor", MessageBoxButtons.YesNo)

            If dr = DialogResult.No Then
                Hide()
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' Protokoll automatisch speichern, falls gewünscht
        If bAutoSave Then Save(ListView1, XMLFile)
        ' The reader is stopped before the streams it reads are disposed, and the socket is closed
        ' last.
        If ReaderThread IsNot Nothing Then ReaderThread.Abort()
        If streamW IsNot Nothing Then streamW.Dispose()
        If streamR IsNot Nothing Then streamR.Dispose()
        If stream IsNot Nothing Then stream.Dispose()
        If Client IsNot Nothing Then Client.Close()
    End Sub

    ''' <summary>
    ''' Blocks on ReadLine in the background thread; each line is handed to the UI thread through
    ''' SafeAddToLV. A connection that the router resets ends like a closed one, with Nothing.
    ''' </summary>
    Private Sub ReadMessagesFormFritzBox()
        Try
            Do
                ' ReadLine returns Nothing once the router closes the connection. SafeAddToLV then
                ' fails on the UI side and ends this thread from its catch, so the loop needs no
                ' exit condition of its own.
                SafeAddToLV(streamR.ReadLine)
            Loop
        Catch ex As IOException When TypeOf ex.InnerException Is SocketException
            SafeAddToLV(Nothing)
        End Try
    End Sub

    Private Delegate Sub myTMRDelegate()

    Private Sub NewPopupWindow(ByVal MSG As String)
        ' Marshals itself onto the UI thread when called from another thread; from SafeAddToLV it
        ' already runs there.
        If Me.InvokeRequired Then
            Dim d As New myDelegate(AddressOf NewPopupWindow)
            Me.Invoke(d, New Object() {MSG})
        Else
            Dim myCallInfo As New CallInfo(MSG)
            Select Case myCallInfo.Type
                ' CONNECT and DISCONNECT open no popup. They pass the new event type to
                ' RefreshIcons on each popup with the same Adapter whose own event is not
                ' DISCONNECT, so a RING popup is updated when that call is answered.
                Case "DISCONNECT", "CONNECT"
                    For Each FormElement As Form In ListOfForms
                        If CType(FormElement.Tag, CallInfo).Adapter = myCallInfo.Adapter AndAlso CType(FormElement.Tag, CallInfo).Type <> "DISCONNECT" Then
                            DirectCast(FormElement, Form2).RefreshIcons(myCallInfo.Type)
                        End If
                    Next
                ' Every other type, whether RING, CALL or unknown, opens a new popup.
                Case Else
                    Dim frm As New Form2
                    ' Popups stack upward from the bottom-right of the primary working area, 5
                    ' pixels from the edges and 10 pixels apart. For example, with a working area
                    ' 1040 pixels high, a popup 100 pixels high and PopupIndent 2, Y = 1040 - 100
                    ' - 5 - 2 * 110 = 715.
                    frm.Location = New System.Drawing.Point((Screen.PrimaryScreen.WorkingArea.Width - frm.Width - 5), (Screen.PrimaryScreen.WorkingArea.Height - frm.Height - 5) - (PopupIndent * (frm.Height + 10)))
                    frm.Tag = New CallInfo(MSG)
                    frm.Show()
                    ListOfForms.Add(frm)
                    PopupIndent += 1
                    ' The first popup arms a single web-counter hit. bWCH stays set, so later
                    ' popups do not arm the timer again.
                    If Not bWCH Then
                        tmrWCH.Enabled = True
                        bWCH = True
                    End If
            End Select
        End If
    End Sub

    Private Sub tmrWCH_Tick(sender As Object, e As EventArgs) Handles tmrWCH.Tick
        ' The timer is disabled first, so it fires only once per arming.
        tmrWCH.Enabled = False
        MakeWebCounterHit()
    End Sub

    Private Sub SafeAddToLV(ByVal MSG As String)
        ' Off the UI thread, Invoke rethrows on this thread whatever the UI-side handling throws.
        ' The two catches tell a bad line from the end of the connection by whether MSG is
        ' Nothing.
        If ListView1.InvokeRequired Then
            Dim d As New myDelegate(AddressOf SafeAddToLV)
            Try
                ListView1.Invoke(d, New Object() {MSG})
            Catch ex As Exception When MSG IsNot Nothing
                ' A line that cannot be handled is reported, and the connection stays.
                MsgBox("Fehler bei der Verarbeitung der Meldung """ & MSG & """:" & vbNewLine & ex.GetBaseException.Message, MsgBoxStyle.Exclamation)
            Catch ex As Exception
                ' Nothing is the end of the connection.
                NotifyIcon1.Icon = Icon.FromHandle(CType(ImageList1.Images.Item(5), System.Drawing.Bitmap).GetHicon)
                NotifyIcon1.Text = "Fritzbox Anrufmonitor - nicht verbunden"
                Client.Close()
                ' This runs on the reader thread, so Abort ends that thread and with it the read
                ' loop.
                ReaderThread.Abort()
            End Try
        Else
            ' As the code below reads them, field 0 holds date and time separated by a space,
            ' field 1 the event type, and field 2 the connection ID.
            Dim arr As String() = MSG.Split(";"c)
            Dim arrDateTime As String() = arr(0).Split(" "c)
            Dim lvitem As ListViewItem
            Dim myGroup As ListViewGroup
            Dim i As Integer

            ' The event type picks the image index: RING 0, CALL 1, CONNECT 2, DISCONNECT 3. Any
            ' other type keeps i at 0.
            Select Case True
                Case arr(1) = "RING"
                    i = 0
                Case arr(1) = "CALL"
                    i = 1
                Case arr(1) = "CONNECT"
                    i = 2
                Case arr(1) = "DISCONNECT"
                    i = 3
            End Select
            ' Every row gets its columns in the same order: type, date, time, connection ID,
            ' caller, receiver, connection type, state. The branches below fill the columns each
            ' event carries.
            lvitem = New ListViewItem(arr(1), i)
            lvitem.SubItems.Add(arrDateTime(0))
            lvitem.SubItems.Add(arrDateTime(1))
            Select Case arr(1)
                Case "RING"
                    lvitem.SubItems.Add(arr(2)) 'ConnectionID
                    lvitem.SubItems.Add(arr(3)) 'Anrufer
                    lvitem.SubItems.Add(arr(4)) 'Empfänger
                    lvitem.SubItems.Add(arr(5)) 'ConnType
                    lvitem.SubItems.Add("") 'State
                Case "CALL"
                    ' Compared with RING, CALL puts its field 3 into the state column and reads
                    ' caller, receiver and type one field further right.
                    lvitem.SubItems.Add(arr(2)) 'ConnectionID
                    lvitem.SubItems.Add(arr(4)) 'Anrufer
                    lvitem.SubItems.Add(arr(5)) 'Empfänger
                    lvitem.SubItems.Add(arr(6)) 'ConnType
                    lvitem.SubItems.Add(arr(3)) 'State
                Case "CONNECT"
                    lvitem.SubItems.Add(arr(2)) 'ConnectionID
                    ' A CONNECT line names no direction. The first popup with the same Adapter
                    ' that is still RING or CALL decides whether field 4 goes into the caller
                    ' column (RING) or the receiver column (CALL).
                    Dim myCallInfo As New CallInfo(MSG)
                    For Each FormElement As Form In ListOfForms
                        If CType(FormElement.Tag, CallInfo).Adapter = myCallInfo.Adapter AndAlso CType(FormElement.Tag, CallInfo).Type <> "CONNECT" AndAlso CType(FormElement.Tag, CallInfo).Type <> "DISCONNECT" Then
                            Select Case CType(FormElement.Tag, CallInfo).Type
                                Case "CALL"
                                    lvitem.SubItems.Add("") 'Caller
                                    lvitem.SubItems.Add(arr(4))
                                Case "RING"
                                    lvitem.SubItems.Add(arr(4)) 'Caller
                                    lvitem.SubItems.Add("") 'Receiver
                            End Select
                            Exit For
                        End If
                    Next
                    ' Without such a popup both columns stay empty.
                    If lvitem.SubItems.Count = 4 Then lvitem.SubItems.AddRange(New String() {"", ""})
                    lvitem.SubItems.Add("") 'ConType
                    lvitem.SubItems.Add(arr(3)) 'state
                Case "DISCONNECT"
                    lvitem.SubItems.Add(arr(2)) 'ConnectionID
                    lvitem.SubItems.Add("") 'Caller
                    lvitem.SubItems.Add("") 'Receiver
                    lvitem.SubItems.Add("") 'Conntype
                    lvitem.SubItems.Add(arr(3)) 'state
            End Select

            Select Case arr(1)
                Case "RING", "CALL"
                    If ListOfGroups.Count > 0 Then
                        Dim oGroup As ListViewGroup
                        For Each oGroup In ListOfGroups
                            If oGroup.Tag.ToString = arr(2) Then
                                ' Only the tracking entry is removed; the old group stays in
                                ' ListView1.Groups with its rows, and the new group below takes
                                ' over the connection ID. The loop exits right after removing so
                                ' it does not continue over the changed list.
                                ListOfGroups.Remove(oGroup)
                                Exit For
                            End If
                        Next
                    End If
                    ' A RING at time t gets the header "Eingehender Anruf (t Uhr)"; a CALL gets
                    ' "Ausgehender" instead.
                    myGroup = New ListViewGroup(IIf(arr(1) = "RING", "Eingehender", "Ausgehender").ToString + " Anruf" + " (" +
                                               arrDateTime(1) + " Uhr)", HorizontalAlignment.Left)
                    myGroup.Tag = arr(2)
                    ListView1.Groups.Add(myGroup)
                    ListOfGroups.Add(myGroup)
                    lvitem.Group = myGroup
                Case "CONNECT", "DISCONNECT"
                    ' An event of a call without an open group (begun before the start) stays
                    ' without a group.
                    myGroup = Nothing
                    For Each oGroup As ListViewGroup In ListOfGroups
                        If oGroup.Tag.ToString = arr(2) Then myGroup = oGroup : Exit For
                    Next
                    ' The DISCONNECT state field is taken as seconds. A value of 125 appends " -
                    ' Dauer: 2 Minuten 5 Sekunden" to the call's header, while 0 leaves the header
                    ' unchanged.
                    If arr(1) = "DISCONNECT" AndAlso CLng(arr(3)) > 0 AndAlso myGroup IsNot Nothing Then myGroup.Header = myGroup.Header + " - Dauer: " + (CLng(arr(3)) \ 60).ToString + " Minuten " + (CDbl(arr(3)) Mod 60).ToString + " Sekunden"
                    lvitem.Group = myGroup
            End Select
            ListView1.Items.Add(lvitem)
            GroupBox2.Text = "Telefonereignisse (" & ListView1.Items.Count & "):"

            ' Scrolls to the newest row; a popup follows only when popups are enabled in the
            ' settings.
            ListView1.EnsureVisible(ListView1.Items.Count - 1)
            If bPopups Then NewPopupWindow(MSG)
        End If

    End Sub

    Private Sub StartUpdateCecker()
        Try
            ' Runs the updater hidden and waits up to 5000 ms for it to exit. A failure to start
            ' is ignored, so startup goes on.
            Shell(IO.Path.Combine(Application.StartupPath, "Auto-Update.exe"), AppWinStyle.Hide, True, 5000)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' The entry is added or removed only when its state differs from the checkbox, so a
        ' duplicate add or the removal of a missing entry is never attempted.
        If CheckBox1.Checked Then
            If Not IsInAutostart(Reflection.Assembly.GetExecutingAssembly().GetName().Name) Then
                AddCurrentKey(Reflection.Assembly.GetExecutingAssembly().GetName().Name, System.Reflection.Assembly.GetEntryAssembly.Location)
            End If
        Else
            If IsInAutostart(Reflection.Assembly.GetExecutingAssembly().GetName().Name) Then
                RemoveCurrentKey(Reflection.Assembly.GetExecutingAssembly().GetName().Name)
            End If
        End If
    End Sub

    Private Sub tmrConnected_Tick(sender As Object, e As EventArgs) Handles tmrConnected.Tick

        ' While disconnected, every tick starts a connect attempt unless one is still running.
        Select Case Client.Connected
            Case False
                tmrConnected.Interval = 1000
                lblConnected.Text = "nicht verbunden"
                pbConnected.Image = ImageList2.Images.Item(0)
                ' Wiederverbinden
                ConnectToFB()
            Case True
                tmrConnected.Interval = 1000
                lblConnected.Text = "verbunden"
                pbConnected.Image = ImageList2.Images.Item(1)
        End Select
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://feedback.example/index.php")
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        ' A double-click reuses the menu item's handler to restore the window.
        InDenVordergrundToolStripMenuItem.PerformClick()
    End Sub

    Private Sub InDenVordergrundToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InDenVordergrundToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Normal
        Me.Visible = True
        ' Skipped on an empty list, where there is no last row to scroll to.
        If ListView1.Items.Count > 0 Then
            ListView1.EnsureVisible(ListView1.Items.Count - 1)
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_SYSCOMMAND As Integer = &H112&
        Const SC_CLOSE As Long = &HF060&
        Select Case m.Msg
            Case WM_SYSCOMMAND
                ' A close from the title bar or system menu only hides the window. The message
                ' number is cleared so the base handler does nothing with it, and the form keeps
                ' running in the tray; quitting goes through the Beenden menu item.
                If m.WParam = New IntPtr(SC_CLOSE) Then
                    Me.Hide()
                    m.Msg = 0
                End If
        End Select
        MyBase.WndProc(m)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        MsgBox(FileName & vbNewLine & "Datei-Version: " & FileVersion & vbNewLine & "Assembly-Version: " & AssemblyVersion)
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click
        UnloadFromContextMenu = True
        Me.Close()
    End Sub

    Private Sub ProtokollInDateiSpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProtokollInDateiSpeichernToolStripMenuItem.Click
        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Title = "Protokoll speichern"
        saveFileDialog1.Filter = "xml-Dateien|*.xml"
        saveFileDialog1.RestoreDirectory = True
        Dim drR As DialogResult = saveFileDialog1.ShowDialog()
        If drR = DialogResult.OK Then
            ' Uses the same Save routine that FormClosing calls when AutoSave is on.
            Save(ListView1, saveFileDialog1.FileName)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub ProtokollAusDateiWiederherstellenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProtokollAusDateiWiederherstellenToolStripMenuItem.Click
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Title = "Protokoll wiederherstellen"
        openFileDialog1.Filter = "xml-Dateien|*.xml"
        openFileDialog1.RestoreDirectory = True
        Dim drR As DialogResult = openFileDialog1.ShowDialog()
        If drR = DialogResult.OK Then
            ' Uses the same loader as Form1_Load, and the heading count is refreshed afterwards.
            mod_Global.Load(ListView1, openFileDialog1.FileName)
            GroupBox2.Text = "Telefonereignisse (" + ListView1.Items.Count.ToString + ")"
        Else
            Exit Sub
        End If
    End Sub

    Private Sub AktuellesProtokollLeerenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AktuellesProtokollLeerenToolStripMenuItem.Click
        ' Only the rows are cleared. ListView1.Groups and ListOfGroups keep their entries, so a
        ' CONNECT or DISCONNECT of a call still open still finds its group.
        ListView1.Items.Clear()
        GroupBox2.Text = "Telefonereignisse (0)"
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim StartInfo As ProcessStartInfo
        Try
            StartInfo = New ProcessStartInfo(IO.Path.Combine(Application.StartupPath, "Auto-Update.exe"))
            StartInfo.UseShellExecute = True
            ' The runas verb asks for elevation and needs UseShellExecute. A declined prompt or a
            ' missing file lands in the catch.
            StartInfo.Verb = "runas"
            Process.Start(StartInfo)
        Catch ex As Exception
            MsgBox("Die Überprüfung auf Updates ist fehlgeschlagen." & ControlChars.CrLf & ControlChars.CrLf & "Details:" & vbNewLine & ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The default form instance is shown modeless, so a second click shows the same instance
        ' again.
        Form3.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Form4.Show()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Form5.Show()
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Shown modal, with this form as its owner.
        Form6.ShowDialog(Me)
    End Sub

    Friend Sub CheckResolveRules(myCallInfo As CallInfo, ConDisConnect As String)
        Dim NowValue As String
        Dim arr() As String
        Dim OnConnectFits As Boolean
        Dim OnDisconnectFits As Boolean
        Dim Wildcard As Char() = {"*"c}
        ' Each rule is split on semicolons: 0 event type; 1 and 2 the CONNECT and DISCONNECT flags
        ' as "True" or "False"; 3 and 4 caller and receiver prefixes; 5 the action; 6 arguments; 7
        ' the elevation flag; 8 the mail recipient.
        For Each NowValue In arrValues
            ' Because Exit Sub leaves the whole method, rules after an empty entry are never
            ' examined.
            If NowValue = String.Empty Then
                ' Abbrechen, wenn NowValue leerstring ist
                Exit Sub
            Else
                arr = NowValue.Split(";"c)
                ' An empty ConDisConnect stands for the ring or call event itself and fits only
                ' rules with both flags "False". CONNECT fits rules whose flag 1 is "True",
                ' DISCONNECT those whose flag 2 is "True", and the lines below then mark the other
                ' flag as fitting. For flags False;True, DISCONNECT makes both fit, while the
                ' empty event leaves OnDisconnectFits False.
                OnConnectFits = (ConDisConnect = "CONNECT" AndAlso arr(1) = "True") Or (ConDisConnect = String.Empty AndAlso arr(1) = "False")
                OnDisconnectFits = (ConDisConnect = "DISCONNECT" AndAlso arr(2) = "True") Or (ConDisConnect = String.Empty AndAlso arr(2) = "False")
                If ConDisConnect = "DISCONNECT" AndAlso OnDisconnectFits Then
                    OnConnectFits = True
                End If
                If ConDisConnect = "CONNECT" AndAlso OnConnectFits Then
                    OnDisconnectFits = True
                End If
                ' The rule's type is upper-cased before comparing, so "ring" in a rule matches the
                ' type "RING".
                If myCallInfo.Type = arr(0).ToUpper() Then
                    If OnConnectFits Then
                        If OnDisconnectFits Then
                            ' Asterisks are trimmed before StartsWith, so "123*" matches any
                            ' number beginning with 123, and "*" becomes empty and matches every
                            ' number.
                            If myCallInfo.Caller.StartsWith(arr(3).Trim(Wildcard)) AndAlso myCallInfo.Receiver.StartsWith(arr(4).Trim(Wildcard)) Then
                                ' Regel trifft zu
                                Try
                                    ' Any action name not listed here is treated as a program or
                                    ' document to start, with field 6 as its arguments.
                                    Select Case arr(5) 'Aktion ausführen
                                        Case "Email versenden"
                                            Const EMAIL_SIGNATURE As String = vbNewLine & vbNewLine & "Mit freundlichen Grüßen," & vbNewLine & vbNewLine & "Fritzbox Anrufmonitor"
                                            ' The stored password is kept encrypted and is
                                            ' decrypted with Passphrase and iv only when a mail is sent.
                                            Dim SMTPMail As New cls_SMTPMail(SMTPServer, UserName, cls_AESWrapper.Decrypt(Password, Passphrase, iv))
                                            Dim Action As String = String.Empty
                                            Dim Caller As String = String.Empty
                                            Dim Receiver As String = String.Empty
                                            ' Caller and receiver go into the mail only for CALL
                                            ' and RING types; for any other type they stay empty.
                                            Select Case (myCallInfo.Type.ToUpper)
                                                Case "CALL", "RING"
                                                    Caller = myCallInfo.Caller
                                                    Receiver = myCallInfo.Receiver
                                            End Select
                                            Select Case ConDisConnect
                                                Case String.Empty
                                                    Action = "Klingelt an"
                                                Case "CONNECT"
                                                    Action = "Gespräch wurde angenommen"
                                                Case "DISCONNECT"
                                                    Action = "Gespräch wurde beendet"
                                            End Select
                                            Dim MailText As String = "Diese Email wurde Ihnen aufgrund einer Telefonregel gesandt." & vbNewLine & vbNewLine & "Details:" & vbNewLine & "--> " & Now().ToString & " Uhr" & vbNewLine & (IIf(myCallInfo.Type = "CALL", "Ausgehender Anruf", "Eingehender Anruf")).ToString & vbNewLine & "Von: " & Caller & vbNewLine & "An: " & Receiver & vbNewLine & "Ereignis: " & Action & EMAIL_SIGNATURE
                                            ' The mail is sent from UserName to the address in the
                                            ' rule's field 8.
                                            SMTPMail.SendEmail(UserName, arr(8), "Fritzbox Anrufmonitor - Telefonereignis", MailText)
                                        Case "PC Herunterfahren"
                                            DoExitWindows(EWX_SHUTDOWN)
                                        Case "PC Neustarten"
                                            ' Restart is forced with EWX_FORCE, whereas shutdown
                                            ' and logoff are not.
                                            DoExitWindows(EWX_REBOOT Or EWX_FORCE)
                                        Case "Benutzer Ausloggen"
                                            DoExitWindows(EWX_LOGOFF)
                                        Case Else
                                            Dim StartInfo As ProcessStartInfo
                                            Try
                                                StartInfo = New ProcessStartInfo(arr(5), arr(6).Trim)
                                                StartInfo.UseShellExecute = True
                                                ' Field 7 holds a Boolean string, and "True" asks
                                                ' for elevation.
                                                If CBool(arr(7)) Then
                                                    StartInfo.Verb = "runas"
                                                End If
                                                Process.Start(StartInfo)
                                            Catch ex As Exception
                                                MsgBox("Ausführung nicht möglich." & ControlChars.CrLf & ControlChars.CrLf & "Details:" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
                                            End Try
                                    End Select
                                Catch ex As Exception
                                    ' Errors from sending mail or from the exit calls are shown
                                    ' here, and the loop goes on to the next rule.
                                    MsgBox("Es ist ein Fehler aufgetreten." & ControlChars.CrLf & ControlChars.CrLf & "Details:" & vbNewLine & ex.Message, MsgBoxStyle.OkOnly)
                                End Try
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

End Class
