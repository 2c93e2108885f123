''' <summary>
''' Web pages opened with the shell, and the update-check links. The links are built from the
''' setting UpdateSite (default the maker's site): &lt;UpdateSite&gt;&lt;ProgName&gt;[Beta]Version.txt
''' and &lt;UpdateSite&gt;&lt;ProgName&gt;[Beta]Details.html.
''' </summary>
Public Class clsWWW
    Public Const DefaultSite As String = "http://www.authorsite.example/"

    Public Sub WebSiteVisit(ByVal URL As String)
        clsShared.cFile.RunFile(URL)
    End Sub

    ''' <summary>
    ''' Opens a page of the maker's site.
    ''' </summary>
    Public Sub VisitSpacejockCom(ByVal Page As Object)
        WebSiteVisit(DefaultSite & CStr(Page))
    End Sub

    Public Sub VisitSpacejockComAu(ByVal Page As String)
        WebSiteVisit(DefaultSite & Page)
    End Sub

    Private Function UpdateSite(ByVal ProgName As String, ByVal Beta As Boolean) As String
        Dim Site As String = CStr(clsShared.cSettings.sGet("UpdateSite", DefaultSite))
        If Not Site.EndsWith("/") Then Site &= "/"
        Return Site & ProgName & If(Beta, "Beta", "")
    End Function

    ''' <summary>
    ''' The address of the text file that holds the latest version number.
    ''' </summary>
    Public Function GenVersionLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
        Return UpdateSite(ProgName, Beta) & "Version.txt"
    End Function

    ''' <summary>
    ''' The address of the page that tells what the latest version brings.
    ''' </summary>
    Public Function GenDetailsLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
        Return UpdateSite(ProgName, Beta) & "Details.html"
    End Function
End Class
