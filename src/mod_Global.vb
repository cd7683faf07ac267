Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Module mod_Global

    'Hier werden allgemeine Variablen deklariert
    Friend Ortsvorwahl As String
    Friend SMTPServer As String
    Friend UserName As String
    Friend Password As String
    Friend bPopups As Boolean
    Friend bAutoSave As Boolean
    ''' <summary>
    ''' The address of the reverse-search service; LookUp puts the full number behind it.
    ''' </summary>
    Friend LookUpURL As String
    Friend EinstellungenIni As String = Path.Combine(Application.StartupPath, "Einstellungen.ini")
    Friend XMLFile As String = Path.Combine(Application.StartupPath, "AutoSave.xml")
    Friend arrValues As ArrayList
    Friend Passphrase As String = "FritzBox:8080""" 'Das isn Fehler in der originalen Software, stört aber nicht ;-)
    Friend iv As String = "wqQoHEtahkuaKNaicBQTRg=="
#Region " Hier beginnen die Functions "
    Friend Function IsValidIPv4(ByVal s As String) As Boolean
        Dim rex As New Regex("^(([01]?\d\d?|2[0-4]\d|25[0-5])\.){3}([01]?\d\d?|25[0-5]|2[0-4]\d)$")
        If rex.IsMatch(s) Then
            Return True
        End If
        Return False
    End Function

    Friend Function IsValidEmailAddress(ByVal sEmailAddress As String) As Boolean
        Dim oMatch As Match
        Dim sEMailAddressPattern As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        oMatch = Regex.Match(sEmailAddress, sEMailAddressPattern)
        If oMatch.Success Then
            Return True
        End If
        Return False
    End Function

    'Damit wird der DNS-Name der FritzBox aufgelöst und als String zurückgegeben, damit das nicht immer im Programm passieren muss.
    Friend Function ResolveDNS(ByVal DNS As String) As String
        Dim dnsEntry As IPHostEntry, ipAdr As IPAddress, IPv4 As String = ""
        Try
            dnsEntry = System.Net.Dns.GetHostEntry(DNS)
            ' When several IPv4 addresses are listed, the last one wins. A name with no IPv4
            ' address gives "", which is the same result as a failed lookup.
            For Each ipAdr In dnsEntry.AddressList
                If IsValidIPv4(ipAdr.ToString) Then IPv4 = ipAdr.ToString
            Next
            Return IPv4
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Rückwärtssuche: the name and address that the service at LookUpURL holds for a number. A
    ''' number without a leading 0 is a local one and gets the Ortsvorwahl in front.
    ''' </summary>
    Friend Function LookUp(ByVal Number As String) As String
        If Number = String.Empty Then Return "Rufnummer unterdrückt"
        If Not Number.StartsWith("0") Then Number = Ortsvorwahl & Number
        Try
            Dim oClient As New WebClient
            oClient.Encoding = System.Text.Encoding.UTF8
            Return oClient.DownloadString(LookUpURL & Number).Trim
        Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
            Return "Kein Eintrag in der Rückwärtssuche"
        Catch
            Return "Rückwärtssuche nicht erreichbar"
        End Try
    End Function

    'Hier wird die WebCounter-Adresse aufgerufen
    Friend Sub MakeWebCounterHit()
        ' All errors are swallowed, and the response is closed unread.
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create("http://webcounter.goweb.de/COUNTER_ID"), HttpWebRequest)
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            response.Close()
        Catch
        End Try
    End Sub

#End Region

#Region " Hiermit lasse ich die Form als Topmost anzeigen "
    <DllImport("user32.dll")> _
    Private Function SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Private Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    ''' <summary>
    ''' SW_SHOWNOACTIVATE shows the window at its current size and place without taking focus from
    ''' the active window.
    ''' </summary>
    Private Const SW_SHOWNOACTIVATE As Integer = 4
    Private Const HWND_TOPMOST As Integer = -1
    Private Const SWP_NOACTIVATE As UInteger = &H10

    Public Sub ShowInactiveTopmost(ByVal frm As Form)
        ' The window is shown first so that the topmost call acts on a visible window, and focus
        ' stays where the user is typing.
        ShowWindow(frm.Handle, SW_SHOWNOACTIVATE)
        ' Passing the form's own bounds leaves its position and size unchanged, so only the
        ' z-order changes.
        SetWindowPos(frm.Handle.ToInt32(),
         HWND_TOPMOST,
         frm.Left, frm.Top, frm.Width, frm.Height,
         SWP_NOACTIVATE)
    End Sub

    ''' <summary>
    ''' This does not show a hidden form; it only raises a visible one above non-topmost windows.
    ''' </summary>
    Public Sub ShowTopmost(ByVal frm As Form)
        SetWindowPos(frm.Handle.ToInt32(),
         HWND_TOPMOST,
         frm.Left, frm.Top, frm.Width, frm.Height,
         SWP_NOACTIVATE)
    End Sub

#End Region

#Region "XML Handling"

    Public Sub Save(ByVal LV As ListView, _
         ByVal FileName As String)

        ' The empty namespace keeps the element names unqualified, so Load can find them by the
        ' plain names "Group", "Item" and "Text".
        Dim ns As XNamespace = XNamespace.Get("")
        Dim GroupElementName As XName = ns.GetName("Group")
        Dim HeaderElementName As XName = ns.GetName("Header")
        Dim ItemElementName As XName = ns.GetName("Item")
        Dim ImageIndexElementName As XName = ns.GetName("ImageIndex")
        Dim SubItemElementName As XName = ns.GetName("Text")

        ' Only items that belong to a group are written. Each item stores its ImageIndex, then one
        ' Text per subitem, and the first Text is the item's own text.
        Try
            'XDocument-Instance
            Dim xmlDoc As New XDocument
            With xmlDoc

                'XML-Deklaration
                .Declaration = New XDeclaration("1.0", "", "")

                ' Root-Element "ListView" erzeugen und dem XDocument hinzufügen
                .Add(New XElement("ListView"))

                'Abrufen des ListView-Objektes
                .Root.Add( _
                  From grp As ListViewGroup In LV.Groups.Cast(Of Object)() _
                  Select New XElement(GroupElementName, _
                          New XElement(HeaderElementName, grp.Header), _
                          From Item As ListViewItem In grp.Items.Cast(Of Object)() _
                             Select New XElement(ItemElementName, _
                                    New XElement(ImageIndexElementName, Item.ImageIndex), _
                                    From SubItem As ListViewItem.ListViewSubItem In Item.SubItems.Cast(Of Object)() _
                                 Select New XElement(SubItemElementName, SubItem.Text))))

                'Speichern der Daten in der XML-Datei
                .Save(FileName)

            End With

        Catch ex As Exception
            MsgBox("Fehler beim Speichern der XML-Datei." & _
                   ControlChars.NewLine & ControlChars.NewLine & _
                   "Details:" & ControlChars.NewLine & _
                   ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub Load(ByVal LV As ListView, _
         ByVal FileName As String)

        Try

            'Zuerst loeschen wir alle Eintraege und Gruppen in der ListView, wenn welche vorhanden sind
            LV.Items.Clear()
            LV.Groups.Clear()

            'LV als Work-In-Progress markieren und die automatische Aktualisierung sperren
            LV.BeginUpdate()

            'Abrufen des Root-Elementes vermittels XLinq
            Dim RootElement As XElement = XElement.Load(FileName)

            'Alle "Group"-Elemente des Root-Elementes durchlaufen
            For Each groupElement As XElement In RootElement.Descendants("Group")

                'neue ListViewGroup erstellen
                Dim lvg As New ListViewGroup()

                'Header-Element als Text der Gruppe angeben
                lvg.Header = CStr(groupElement.Element("Header"))

                'Gruppe hinzufuegen
                LV.Groups.Add(lvg)

                'Alle "Item"-Elemente der Gruppe durchlaufen
                For Each itemElement As XElement In groupElement.Descendants("Item")

                    'neue ListViewItems erzeugen und die verschiedenen Spalteninhalte aufarbeiten
                    LV.Items.Add(New ListViewItem( _
                        (From SubE As XElement In itemElement.Descendants("Text") _
                        Select SubE.Value) _
                        .ToArray(), _
                            CInt(itemElement.Element("ImageIndex")), _
                            lvg))

                Next

            Next

        Catch ex As Exception
            MsgBox("Fehler beim Laden der XML-Datei." & _
                   ControlChars.NewLine & ControlChars.NewLine & _
                   "Details:" & ControlChars.NewLine & _
                   ex.Message, MsgBoxStyle.OkOnly)

        Finally
            'ListView korrekt beenden
            LV.EndUpdate()

        End Try
    End Sub
#End Region
End Module
