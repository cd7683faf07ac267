''' <summary>
''' The settings of section [Einstellungen] that Form1_Load reads into mod_Global. The password is
''' stored only encrypted with Passphrase and iv, as CheckResolveRules decrypts it.
''' </summary>
Public Class Form5

    ''' <summary>
    ''' Each box is filled from the mod_Global value that Form1_Load read; the password box stays
    ''' empty unless a stored password exists, because only a non-empty stored value is decrypted.
    ''' </summary>
    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Form1.Icon
        TextBox1.Text = Ortsvorwahl
        TextBox2.Text = SMTPServer
        TextBox3.Text = UserName
        If Password <> String.Empty Then TextBox4.Text = cls_AESWrapper.Decrypt(Password, Passphrase, iv)
        CheckBox1.Checked = bPopups
        CheckBox2.Checked = bAutoSave
    End Sub

    ''' <summary>
    ''' Button2 closes the dialog without changing anything, so only this handler changes the
    ''' globals and the section.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' UserName is also the sender address of the rule mails.
        If TextBox2.Text <> String.Empty AndAlso Not IsValidEmailAddress(TextBox3.Text) Then
            ' The check applies only when an SMTP server is given, so with the server box empty
            ' the user box may hold any text.
            MsgBox("Der Benutzer muss die Email-Adresse des Absenders sein.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The globals are set before the ini is written, so the new values take effect at once and
        ' not only at the next start.
        Ortsvorwahl = TextBox1.Text
        SMTPServer = TextBox2.Text
        UserName = TextBox3.Text
        ' The box's text is encrypted even when the box is empty, with the same Passphrase and iv
        ' that Form5_Load uses to decrypt it.
        Password = cls_AESWrapper.Encrypt(TextBox4.Text, Passphrase, iv)
        bPopups = CheckBox1.Checked
        bAutoSave = CheckBox2.Checked
        IniFunctions.WriteString(EinstellungenIni, "Einstellungen", "Ortsvorwahl", Ortsvorwahl)
        IniFunctions.WriteString(EinstellungenIni, "Einstellungen", "SMTPServer", SMTPServer)
        IniFunctions.WriteString(EinstellungenIni, "Einstellungen", "UserName", UserName)
        IniFunctions.WriteString(EinstellungenIni, "Einstellungen", "Password", Password)
        ' IIf returns an Object, hence the ToString; each flag is stored as "1" or "0".
        IniFunctions.WriteString(EinstellungenIni, "Einstellungen", "Popups", IIf(bPopups, "1", "0").ToString)
        IniFunctions.WriteString(EinstellungenIni, "Einstellungen", "AutoSave", IIf(bAutoSave, "1", "0").ToString)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
