''' <summary>
''' The rules of section [Rules] in Einstellungen.ini, one value per rule in the form that
''' Form1.CheckResolveRules reads: Type;OnConnect;OnDisconnect;CallerPrefix;ReceiverPrefix;Action;
''' Arguments;Elevated;MailRecipient.
''' </summary>
Public Class Form4

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Form1.Icon
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ListBox1.Items.Clear()
        For Each Rule As String In IniFunctions.GetValuesInSection(EinstellungenIni, "Rules")
            If Rule <> String.Empty Then ListBox1.Items.Add(Rule)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox2.Text = "Email versenden" AndAlso Not IsValidEmailAddress(TextBox4.Text) Then
            MsgBox("Bitte geben Sie eine gültige Email-Adresse als Empfänger ein.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ListBox1.Items.Add(String.Join(";", ComboBox1.Text, CheckBox1.Checked, CheckBox2.Checked, TextBox1.Text, TextBox2.Text,
                                      ComboBox2.Text, TextBox3.Text, CheckBox3.Checked, TextBox4.Text))
        SaveRules()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
        SaveRules()
    End Sub

    ''' <summary>
    ''' Writes the listed rules anew and hands them to CheckResolveRules, so they apply at once.
    ''' </summary>
    Private Sub SaveRules()
        IniFunctions.DeleteSection(EinstellungenIni, "Rules")
        For i As Integer = 0 To ListBox1.Items.Count - 1
            IniFunctions.WriteString(EinstellungenIni, "Rules", "Rule" & (i + 1).ToString, ListBox1.Items(i).ToString)
        Next
        arrValues = New ArrayList(ListBox1.Items)
    End Sub

End Class
