''' <summary>
''' Changes FbIP, the FritzBox's host name or IP, which tmrConnected uses at the next connect.
''' </summary>
Public Class Form6

    Private Sub Form6_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' A dialog is only hidden when it closes, so the current host is put in at every showing.
        If Me.Visible Then TextBox1.Text = Form1.TextBox1.Text
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Host As String = TextBox1.Text.Trim
        If Not IsValidIPv4(Host) AndAlso ResolveDNS(Host) = String.Empty Then
            MsgBox("""" & Host & """ ist keine IPv4-Adresse und kein auflösbarer Hostname.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        IniFunctions.WriteString(EinstellungenIni, "Einstellungen", "FbIP", Host)
        Form1.TextBox1.Text = Host
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
