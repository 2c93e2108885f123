Imports System.IO
Imports System.Net
Imports SJVars

''' <summary>
''' What the main program uses: the site manager window, the list of sites, and the upload of a
''' file to a site's destination folder through the framework's FTP client.
''' </summary>
Public Class clsMain

    ''' <summary>
    ''' The sites are kept in FTPSites.xml in this folder.
    ''' </summary>
    Public Sub New(DataPath As String)
        modGlobals.DATAPATH = DataPath
        cSites = New clsSites(Path.Combine(DATAPATH, "FTPSites.xml"))
    End Sub

    Public Sub ShowMainForm()
        Using frm As New frmMain
            frm.ShowDialog()
        End Using
    End Sub

    Public ReadOnly Property FTPSites As Collection
        Get
            Return cSites.Sites
        End Get
    End Property

    ''' <summary>
    ''' Sends the file, under its own name, to the site's DefaultDest folder. A failure is logged,
    ''' and shown as well when ShowErrors is set; the caller passes False and reports it itself.
    ''' </summary>
    Public Function UploadFile(SiteName As String, FileName As String, ShowErrors As Boolean) As Boolean
        Try
            Dim cSite As clsSite = cSites.SiteByName(SiteName)
            If cSite Is Nothing Then Throw New Exception("No FTP site named " & SiteName)
            Dim sDest As String = cSite.DefaultDest.Trim("/"c)
            If sDest <> "" Then sDest &= "/"
            Dim sName As String = Path.GetFileName(FileName.Replace("\"c, Path.DirectorySeparatorChar))
            Dim req As FtpWebRequest = CType(WebRequest.Create("ftp://" & cSite.Address & "/" & sDest & sName), FtpWebRequest)
            req.Method = WebRequestMethods.Ftp.UploadFile
            req.Credentials = New NetworkCredential(cSite.Login, cSite.Password)
            Using fs As FileStream = File.OpenRead(FileName), ftp As Stream = req.GetRequestStream()
                fs.CopyTo(ftp)
            End Using
            req.GetResponse().Close()
            Return True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            If ShowErrors Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
End Class
