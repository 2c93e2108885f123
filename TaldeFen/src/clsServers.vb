Imports System.IO
Imports System.Text
Imports BelroZa.XMLClasses

''' <summary>
''' The mail servers, kept in one XML file. Servers is a Collection, so it counts from 1.
''' </summary>
Public Class clsServers
    Private ReadOnly mServersFile As String
    Private ReadOnly mServers As New Collection
    Private ReadOnly cXml As New clsXml

    Public Sub New(ServersFile As String)
        mServersFile = ServersFile
    End Sub

    Public ReadOnly Property Servers As Collection
        Get
            Return mServers
        End Get
    End Property

    ''' <summary>
    ''' A file that does not exist yet is an empty list; only a file that can't be read fails.
    ''' </summary>
    Public Function LoadServers() As Boolean
        mServers.Clear()
        Try
            If Not File.Exists(mServersFile) Then Return True
            Dim sXMLArray(1) As String
            cXml.ExtractXMLArray(File.ReadAllText(mServersFile), "<SERVERS>", "</SERVERS>", "</SERVER>", sXMLArray)
            For Each sServer As String In sXMLArray
                If InStr(1, sServer, "<SERVER>", CompareMethod.Text) > 0 Then
                    Dim cServer As New clsServer
                    cServer.CreateFromXML(sServer)
                    AddReplace(cServer)
                End If
            Next
            Return True
        Catch ex As Exception
            Logging.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod.Name)
            Return False
        End Try
    End Function

    Public Sub SaveServers()
        Dim sb As New StringBuilder
        sb.AppendLine("<SERVERS>")
        For Each cServer As clsServer In mServers
            sb.Append(cServer.DataAsXML)
        Next
        sb.AppendLine("</SERVERS>")
        File.WriteAllText(mServersFile, sb.ToString)
    End Sub

    ''' <summary>
    ''' A server already in the list (the one that was edited) stays where it is; one with the same
    ''' title takes the old one's place; any other is added at the end.
    ''' </summary>
    Public Sub AddReplace(Server As clsServer)
        For i As Integer = 1 To mServers.Count
            Dim cServer As clsServer = CType(mServers(i), clsServer)
            If cServer Is Server Then Exit Sub
            If cServer.Title = Server.Title Then
                mServers.Add(Server, , i)
                mServers.Remove(i + 1)
                Exit Sub
            End If
        Next
        mServers.Add(Server)
    End Sub
End Class
