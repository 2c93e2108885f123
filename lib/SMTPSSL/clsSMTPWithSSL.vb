Imports System.Net
Imports System.Net.Mail
Imports TaldeFen

''' <summary>
''' Sends a clsMessage through the framework's SMTP client to a clsServer: over SSL (STARTTLS)
''' and with a login when the server's settings ask for them. Errors are logged and answered False.
''' </summary>
Public Class clsSMTPWithSSL
    Private mClient As SmtpClient

    ''' <summary>
    ''' The SMTP client opens its own connection for each message, so this only checks that the
    ''' server answers and keeps its settings.
    ''' </summary>
    Public Function Connect(Server As clsServer) As Boolean
        Try
            Using tcp As New Sockets.TcpClient(Server.Address, Server.Port)
            End Using
            mClient = New SmtpClient(Server.Address, Server.Port)
            mClient.EnableSsl = Server.SSLRqd
            If Server.AuthorisationRqd Then mClient.Credentials = New NetworkCredential(Server.Username, Server.Password)
            Return True
        Catch ex As Exception
            Logging.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod.Name)
            Return False
        End Try
    End Function

    Public Function SendEmail(Message As clsMessage) As Boolean
        Try
            ' The attachments are disposed on their own: Mono's MailMessage leaves their files open.
            Using mail As New MailMessage(New clsSender(Message.Sender).MailAddress, New clsRecipient(Message.To_Email).MailAddress), Files As AttachmentCollection = mail.Attachments
                mail.Subject = Message.Subject
                mail.Body = Message.MessageBody
                For Each sFile As String In Message.Attachments
                    mail.Attachments.Add(New Attachment(sFile))
                Next
                mClient.Send(mail)
            End Using
            Return True
        Catch ex As Exception
            Logging.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod.Name)
            Return False
        End Try
    End Function
End Class
