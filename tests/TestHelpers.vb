Imports System.Threading
Imports FritzBox_Monitor

''' <summary>
''' Each test runs the program's forms on a thread of its own (so it gets its own default form
''' instances), with its own Einstellungen.ini and AutoSave.xml in a fresh folder.
''' </summary>
Friend Module TestHelpers

    Friend Sub OnUiThread(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         body()
                                     Catch ex As Exception
                                         failure = ex
                                     Finally
                                         ' Popups still open would close at exit on another thread and make
                                         ' a new main window there. The main window's tray icon is hidden
                                         ' first: Mono's finalizer cannot remove it once X is gone.
                                         For Each openForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                             If Not TypeOf openForm Is Form1 Then openForm.Dispose()
                                         Next
                                         My.MyProject.Forms.Form1.NotifyIcon1.Visible = False
                                         My.MyProject.Forms.Form1 = Nothing
                                     End Try
                                 End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        worker.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Pumps the thread's messages until the condition holds or the time is up.</summary>
    Friend Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Assert.True(condition(), "Bedingung nicht erfüllt")
    End Sub

    Friend Function NewSettings(ByVal ParamArray iniLines() As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "fbm-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        EinstellungenIni = Path.Combine(folder, "Einstellungen.ini")
        XMLFile = Path.Combine(folder, "AutoSave.xml")
        File.WriteAllLines(EinstellungenIni, iniLines)
        Return folder
    End Function

    ''' <summary>The main window as My.Application starts it: Form1's default instance, shown.</summary>
    Friend Function StartMonitor() As Form1
        Dim main As Form1 = My.MyProject.Forms.Form1
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>
    ''' Ends a test's connection the way the program meets a lost one, so that the reader thread
    ''' has stopped before the window is disposed.
    ''' </summary>
    Friend Sub StopMonitor(ByVal main As Form1, ByVal box As FritzBoxPeer)
        box.Dispose()
        WaitFor(Function() main.lblConnected.Text = "nicht verbunden")
    End Sub

    ''' <summary>A call-monitor line as the FritzBox sends it, stamped with the current time.</summary>
    Friend Function FbLine(ByVal rest As String) As String
        Return Date.Now.ToString("dd.MM.yy HH:mm:ss") & ";" & rest
    End Function

End Module

''' <summary>The FritzBox's call monitor for the tests: a TCP server on port 1012.</summary>
Friend Class FritzBoxPeer
    Implements IDisposable
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 1012)
    Private Client As TcpClient

    ''' <summary>With a small backlog, connections past it wait until the earlier ones are taken.</summary>
    Public Sub New(Optional ByVal backlog As Integer = Integer.MaxValue)
        Listener.Start(backlog)
    End Sub

    Public ReadOnly Property Pending As Boolean
        Get
            Return Listener.Pending()
        End Get
    End Property

    Public Sub Accept()
        WaitFor(Function() Listener.Pending())
        Client = Listener.AcceptTcpClient()
    End Sub

    Public Sub Send(ByVal ParamArray lines() As String)
        For Each line As String In lines
            Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(FbLine(line) & vbCrLf)
            Client.GetStream().Write(bytes, 0, bytes.Length)
        Next
    End Sub

    ''' <summary>Resets the connection, as a router does that restarts.</summary>
    Public Sub Reset()
        Client.Client.LingerState = New LingerOption(True, 0)
        Client.Client.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Client IsNot Nothing Then Client.Close()
        Listener.Stop()
    End Sub
End Class
