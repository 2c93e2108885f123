Imports System.IO
Imports System.Text
Imports BelroZa.XMLClasses

''' <summary>
''' The FTP sites, keyed by name and counted from 1, kept in an XML file that is written again
''' after every change.
''' </summary>
Public Class clsSites
    Private ReadOnly mSitesFile As String
    Private ReadOnly cXml As New clsXml

    Public ReadOnly Property Sites As New Collection

    ''' <summary>
    ''' Loads the file where there is one.
    ''' </summary>
    Public Sub New(SitesFile As String)
        mSitesFile = SitesFile
        If Not File.Exists(mSitesFile) Then Exit Sub
        Dim sXMLArray(1) As String
        cXml.ExtractXMLArray(File.ReadAllText(mSitesFile), "<SITES>", "</SITES>", "</SITE>", sXMLArray)
        For Each sSite As String In sXMLArray
            If InStr(1, sSite, "<SITE>", CompareMethod.Text) > 0 Then
                Dim cSite As New clsSite
                cSite.CreateFromXML(sSite)
                Sites.Add(cSite, cSite.Name)
            End If
        Next
    End Sub

    Public Function SiteCount() As Integer
        Return Sites.Count
    End Function

    Public Function SiteByIndex(Index As Integer) As clsSite
        Return CType(Sites(Index), clsSite)
    End Function

    Public Function SiteByName(Name As String) As clsSite
        If Not Sites.Contains(Name) Then Return Nothing
        Return CType(Sites(Name), clsSite)
    End Function

    ''' <summary>
    ''' A site of the same name is replaced.
    ''' </summary>
    Public Sub AddSite(Site As clsSite)
        If Sites.Contains(Site.Name) Then Sites.Remove(Site.Name)
        Sites.Add(Site, Site.Name)
        SaveSites()
    End Sub

    Public Sub RemoveSite(Site As clsSite)
        RemoveSite(Site.Name)
    End Sub

    Public Sub RemoveSite(Name As String)
        If Sites.Contains(Name) Then Sites.Remove(Name)
        SaveSites()
    End Sub

    Private Sub SaveSites()
        Dim sb As New StringBuilder
        sb.AppendLine("<SITES>")
        For Each cSite As clsSite In Sites
            sb.Append(cSite.DataAsXML)
        Next
        sb.AppendLine("</SITES>")
        File.WriteAllText(mSitesFile, sb.ToString)
    End Sub
End Class
