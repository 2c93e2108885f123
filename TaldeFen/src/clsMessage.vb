''' <summary>
''' An e-mail to send: sender and recipient addresses, subject, body and the files attached.
''' </summary>
Public Class clsMessage
    Public Property Sender As String = ""
    Public Property To_Email As String = ""
    Public Property Subject As String = ""
    Public Property MessageBody As String = ""
    Public ReadOnly Property Attachments As New List(Of String)

    Public Sub AddAttachment(FileName As String)
        Attachments.Add(FileName)
    End Sub
End Class
