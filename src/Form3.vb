''' <summary>
''' The own phone book: section [Entries] of Einstellungen.ini, key = the number as the FritzBox
''' sends it, value = the details with each line break stored as the literal text "vbcrlf".
''' </summary>
Public Class Form3

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Form1.Icon
        FillList()
    End Sub

    Private Sub FillList()
        ListBox1.Items.Clear()
        For Each Number As String In IniFunctions.GetKeysInSection(EinstellungenIni, "Entries")
            If Number <> String.Empty Then ListBox1.Items.Add(Number)
        Next
    End Sub

    ''' <summary>
    ''' Puts the number in, and its details too where an own entry exists.
    ''' </summary>
    Friend Sub FillBoxes(ByVal Number As String)
        TextBox1.Text = Number
        TextBox2.Text = IniFunctions.ReadString(EinstellungenIni, "Entries", Number, "").Replace("vbcrlf", vbCrLf)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedItem IsNot Nothing Then FillBoxes(ListBox1.SelectedItem.ToString)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text.Trim = String.Empty Then
            MsgBox("Bitte geben Sie eine Rufnummer ein.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        IniFunctions.WriteString(EinstellungenIni, "Entries", TextBox1.Text.Trim, TextBox2.Text.Replace(vbCrLf, "vbcrlf").Replace(vbLf, "vbcrlf"))
        FillList()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        IniFunctions.DeleteKey(EinstellungenIni, "Entries", TextBox1.Text.Trim)
        TextBox1.Clear()
        TextBox2.Clear()
        FillList()
    End Sub

End Class
