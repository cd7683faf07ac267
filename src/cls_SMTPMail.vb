Imports System.Net.Mail

Public Class cls_SMTPMail

    'Private Fields     
    Private oSMTP As SmtpClient

    ''' <summary>Class that holds all neccessary Info to send a Mail via SMTP</summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal SMTPServer As String, ByVal UserName As String, ByVal Password As String)
        'Parameters
        oSMTP = New SmtpClient
        oSMTP.Host = SMTPServer
        ' Port stays 25 for every server.
        oSMTP.Port = 25
        ' Set before Credentials, since changing this flag replaces the credentials.
        oSMTP.UseDefaultCredentials = False
        oSMTP.DeliveryMethod = SmtpDeliveryMethod.Network
        ' STARTTLS, so that the login and the mail do not cross the network in plain text.
        oSMTP.EnableSsl = True
        oSMTP.Credentials = New System.Net.NetworkCredential(UserName, Password)
    End Sub

    ''' <summary>Function to send email</summary>
    ''' <param name="SenderAddress">Senders email</param>
    ''' <param name="ReceiverAddress">Receivers email</param>
    ''' <param name="Subject">Email Subject</param>
    ''' <param name="MailText">Email Text</param>
    Friend Sub SendEmail(ByVal SenderAddress As String, _
                         ByVal ReceiverAddress As String, _
                         ByVal Subject As String, _
                         ByVal MailText As String)
        
        ' Invalid addresses throw here, outside the Try, and reach the caller.
        Dim oMsg As New MailMessage(SenderAddress, ReceiverAddress)
        oMsg.Subject = Subject
        oMsg.IsBodyHtml = False
        oMsg.Body = MailText
        oMsg.Priority = MailPriority.Normal
        Try
            ' Send errors only show a message box; the caller is not told the mail failed.
            oSMTP.Send(oMsg)
        Catch ex As Exception
            MsgBox("Fehler beim Senden der Email: " & ex.Message)
        End Try
    End Sub

End Class
