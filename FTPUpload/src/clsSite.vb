Imports System.Text
Imports BelroZa.XMLClasses

''' <summary>
''' One FTP site. Address is the host, with ":port" where the port is not 21; DefaultDest is the
''' folder, below the login's own, that uploads go to.
''' </summary>
Public Class clsSite
    Public Property Name As String = ""
    Public Property Address As String = ""
    Public Property Login As String = ""
    Public Property Password As String = ""
    Public Property DefaultDest As String = ""

    Private ReadOnly cXml As New clsXml

    ''' <summary>
    ''' One SITE element; the password is kept in base64, as the settings keep theirs.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim sb As New StringBuilder
        sb.AppendLine(vbTab & "<SITE>")
        sb.AppendLine(vbTab & vbTab & cXml.EncloseString(Name, "Name"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseString(Address, "Address"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseString(Login, "Login"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseBase64(Password, "Password"))
        sb.AppendLine(vbTab & vbTab & cXml.EncloseString(DefaultDest, "DefaultDest"))
        sb.AppendLine(vbTab & "</SITE>")
        Return sb.ToString
    End Function

    Public Sub CreateFromXML(XMLData As String)
        Name = cXml.ExtractString(XMLData, "Name")
        Address = cXml.ExtractString(XMLData, "Address")
        Login = cXml.ExtractString(XMLData, "Login")
        Password = cXml.ExtractBase64(XMLData, "Password")
        DefaultDest = cXml.ExtractString(XMLData, "DefaultDest")
    End Sub
End Class
