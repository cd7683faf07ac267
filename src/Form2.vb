' A non-activating popup that shows one call's parties, its resolved details, its direction and
' connect icons, and a running duration. Load reads the CallInfo from Tag, starts a background
' thread that resolves the details, and sets the direction icon. Later calls to RefreshIcons with
' CONNECT or DISCONNECT either start the stopwatch or stop it and arm the fade-out close, and
' every call reports the state to Form1.CheckResolveRules. Closing removes the popup from
' Form1.ListOfForms and resets PopupIndent once none are left.
Imports System.Threading
Public Class Form2

    Dim Duration As Long = 0
    Dim LookUpThread As Thread
    Dim ConDisConnect As String = String.Empty
    Private myCallInfo As CallInfo

    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.ListOfForms.Remove(Me)
        If Form1.ListOfForms.Count = 0 Then Form1.PopupIndent = 0
        Me.Dispose()
    End Sub
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tag must already hold the CallInfo; FillUpDetails and Button1_Click read it from Tag
        ' again.
        myCallInfo = CType(Me.Tag, CallInfo)
        Me.Icon = Form1.Icon

        lblCallerReceiver.Text = myCallInfo.Caller & "    >>    " & myCallInfo.Receiver

        LookUpThread = New System.Threading.Thread(AddressOf FillUpDetails) : LookUpThread.IsBackground = True : LookUpThread.Start()
        Call RefreshIcons()
        Call ShowTopmost(Me)
    End Sub
    ''' <summary>
    ''' Returning True lets the popup appear without taking focus from the window in use.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Delegate Sub myDelegate()

    Private Sub FillUpDetails()
        ' Runs on the lookup thread, so the reverse search does not hold the UI; only the details
        ' found are handed to the UI thread via Invoke. Any exception from Invoke is swallowed.
        Dim Details As String = String.Empty
        Dim ThisCallInfo As CallInfo = CType(Me.Tag, CallInfo)
        Dim CallEntry As String
        Select Case ThisCallInfo.Type
            Case "RING"
                ' The "-1" default marks a missing entry, so a stored value of exactly "-1" also
                ' falls through to LookUp.
                CallEntry = IniFunctions.ReadString(EinstellungenIni, "Entries", ThisCallInfo.Caller, "-1")
                If CallEntry <> "-1" Then
                    ' Stored entries keep their line breaks as the literal text "vbcrlf", which is
                    ' turned back into CR LF here.
                    Details = CallEntry.Replace("vbcrlf", vbCrLf)
                Else
                    Details = LookUp(ThisCallInfo.Caller)
                End If
            Case "CALL"
                CallEntry = IniFunctions.ReadString(EinstellungenIni, "Entries", ThisCallInfo.Receiver, "-1")
                If CallEntry <> "-1" Then
                    Details = CallEntry.Replace("vbcrlf", vbCrLf)
                Else
                    Details = LookUp(ThisCallInfo.Receiver)
                End If
        End Select
        Dim d As New myDelegate(Sub() lblDetails.Text = Details)
        Try : lblDetails.Invoke(d) : Catch : End Try
    End Sub

    Friend Sub RefreshIcons(Optional ByVal newState As String = "")
        If newState = "" Then
            Select Case myCallInfo.Type
                Case "RING" : pbInOut.Image = ImageList1.Images.Item(0)
                Case "CALL" : pbInOut.Image = ImageList1.Images.Item(1)
            End Select
        Else
            Select Case newState
                Case "CONNECT" : pbConDis.Image = ImageList1.Images.Item(2) : ConDisConnect = "CONNECT" : tmrStopwatch.Enabled = True
                ' Abort ends a lookup still in progress, so its late result is never written to
                ' the label.
                Case "DISCONNECT" : pbConDis.Image = ImageList1.Images.Item(3) : ConDisConnect = "DISCONNECT" : LookUpThread.Abort() : tmrStopwatch.Enabled = False : tmrClose.Enabled = True
            End Select
        End If

        ' ConDisConnect keeps the last state, and stays empty until the first CONNECT or
        ' DISCONNECT arrives.
        Form1.CheckResolveRules(myCallInfo, ConDisConnect)
    End Sub


    Private Sub tmrClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClose.Tick
        ' This fades the popup from 0.9 to 0.1 opacity in 17 steps of 100 ms (about 1.7 s),
        ' blocking the UI thread, and then closes on the first tick.
        For i As Integer = 90 To 10 Step -5
            Me.Opacity = i / 100
            Me.Refresh()
            System.Threading.Thread.Sleep(100)
        Next

        Me.Close()
    End Sub

    Private Sub tmrStopwatch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStopwatch.Tick
        Duration += 1
        ' The format treats Duration as seconds, so 125 shows as 2 and 125 - 120 = 5, giving
        ' "2:05".
        Me.lblDuration.Text = CStr(Duration \ 60) & ":" & String.Format("{0:00}", Duration - (Duration \ 60) * 60)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ThisCallInfo As CallInfo = CType(Me.Tag, CallInfo)
        Form3.Show()
        Select Case ThisCallInfo.Type
            ' Form3 is filled with the same number that FillUpDetails resolved: the receiver for
            ' CALL and the caller for RING.
            Case "CALL" : Form3.FillBoxes(ThisCallInfo.Receiver)
            Case "RING" : Form3.FillBoxes(ThisCallInfo.Caller)
        End Select
    End Sub

End Class
