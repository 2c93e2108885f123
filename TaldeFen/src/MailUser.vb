' Holds a display name and email address for a mail participant and converts them into a
' System.Net.Mail.MailAddress. The recipient and sender subclasses add no behaviour beyond
' constructors that fill both fields.
Imports System.Net.Mail



Public MustInherit Class clsMailUser
    Public Name As String = ""
    Public Email As String = ""
    Protected Sub New()

    End Sub
    Public Function MailAddress() As MailAddress
        ' Converts in to a .Net Net.Mail.MailAddress
        If Email = "" Then Throw New Exception("Email address not set in MailAddress")
        If Name = "" Then
            Return New Net.Mail.MailAddress(Email)
        Else
            Return New Net.Mail.MailAddress(Email, Name)
        End If
    End Function


    Public Sub Clear()
        Name = ""
        Email = ""
    End Sub

End Class

Public Class clsRecipient
    Inherits clsMailUser


    Public Sub New(ByVal RecipientEmail As String)
        MyBase.New()
        Name = ""
        Email = RecipientEmail
    End Sub

    Public Sub New(ByVal RecipientEmail As String, ByVal RecipientName As String)
        MyBase.New()
        Name = RecipientName
        Email = RecipientEmail
    End Sub

End Class

Public Class clsSender

    Inherits clsMailUser
    ''' <summary>
    ''' There is no explicit MyBase.New call here; the protected base constructor is invoked
    ''' implicitly.
    ''' </summary>
    Public Sub New(ByVal SenderEmail As String)
        Name = ""
        Email = SenderEmail
    End Sub

    Public Sub New(ByVal SenderEmail As String, ByVal SenderName As String)
        Name = SenderName
        Email = SenderEmail
    End Sub

End Class
