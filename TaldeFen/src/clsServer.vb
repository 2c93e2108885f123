Imports System.Text
Imports BelroZa.XMLClasses

''' <summary>
''' One mail server's settings. A class, so that frmEditServer changes the very object that is
''' later handed to clsServers.AddReplace. Port 0 means unset.
''' </summary>
Public Class clsServer
    Public Property Title As String = ""
    Public Property Address As String = ""
    ''' <summary>
    ''' Stays 0 through a save and reload when never set; frmEditServer then fills in 110 for POP3
    ''' or 25 otherwise.
    ''' </summary>
    Public Property Port As Integer
    Public Property SSLRqd As Boolean
    Public Property AuthorisationRqd As Boolean
    Public Property Username As String = ""
    Public Property Password As String = ""
    Public Property DeleteOnRetrieve As Boolean
    Public Property StopAtLast As Boolean

    ''' <summary>
    ''' One helper per server, shared by DataAsXML and CreateFromXML.
    ''' </summary>
    Private ReadOnly cXml As New clsXml

    ''' <summary>
    ''' One SERVER element; the password is kept in base64, as the settings keep theirs.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim sb As New StringBuilder
        sb.AppendLine(vbTab & "<SERVER>")
        sb.AppendLine(vbTab & vbTab & cXml.EncloseString(Title, "Title"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseString(Address, "Address"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseInt(Port, "Port"))
        ' Tag names here must match CreateFromXML exactly; SSLRqd is stored as SSL and
        ' AuthorisationRqd as Auth, so renaming a tag on one side only loses that value on load.
        sb.AppendLine(vbTab & vbTab & cXml.EncloseBool(SSLRqd, "SSL"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseBool(AuthorisationRqd, "Auth"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseString(Username, "Username"))
        ' EncloseBase64 here must stay paired with ExtractBase64 in CreateFromXML.
        sb.AppendLine(vbTab & vbTab & cXml.EncloseBase64(Password, "Password"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseBool(DeleteOnRetrieve, "DeleteOnRetrieve"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseBool(StopAtLast, "StopAtLast"))
        sb.AppendLine(vbTab & "</SERVER>")
        Return sb.ToString
    End Function

    Public Sub CreateFromXML(XMLData As String)
        ' Title is the key clsServers.AddReplace matches on, so two saved servers with the same
        ' title load as one, the later taking the earlier's place.
        Title = cXml.ExtractString(XMLData, "Title")
        Address = cXml.ExtractString(XMLData, "Address")
        Port = cXml.ExtractInt(XMLData, "Port")
        SSLRqd = cXml.ExtractBool(XMLData, "SSL")
        AuthorisationRqd = cXml.ExtractBool(XMLData, "Auth")
        Username = cXml.ExtractString(XMLData, "Username")
        Password = cXml.ExtractBase64(XMLData, "Password")
        DeleteOnRetrieve = cXml.ExtractBool(XMLData, "DeleteOnRetrieve")
        StopAtLast = cXml.ExtractBool(XMLData, "StopAtLast")
    End Sub
End Class
