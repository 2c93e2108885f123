Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Checks the web for a newer version of the program. The version file's first line is the newest
''' version; the details page tells what is new; the updater file lies in the same folder
''' as the version file. On the user's word the updater is downloaded and handed to the program to
''' run (InstallFile). Automatic checks run once a week, unless the user turned them off here.
''' </summary>
Public Class frmUpdater
    Inherits Form

    Public Event NewVersionAvailable(ByVal VersionString As String)
    Public Event Status(ByVal Message As String)
    Public Event Finished()
    Public Event InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String)

    Private Const CheckEveryDays As Integer = 7
    Private cSettings As clsSettings
    Private cLog As clsLog
    Private mvarCheckAlways As Boolean
    Private lblStatus As Label
    Private txtDetails As TextBox
    Private cmdDownload As Button

    ''' <summary>
    ''' With CheckAlways, DoCheckNow is always true; otherwise it is once the last check is a week
    ''' old.
    ''' </summary>
    Public Sub New(ByVal Settings As clsSettings, ByVal Log As clsLog, ByVal CheckAlways As Boolean)
        cSettings = Settings
        cLog = Log
        mvarCheckAlways = CheckAlways
        SetupDialog(Me, "Check for updates", 440, 300)
        lblStatus = AddControl(Of Label)(Me, "", 20, 15)
        txtDetails = AddControl(Of TextBox)(Me, "", 20, 40, 400)
        txtDetails.Multiline = True
        txtDetails.ReadOnly = True
        txtDetails.ScrollBars = ScrollBars.Vertical
        txtDetails.Height = 180
        Dim chkNoAuto As CheckBox = AddControl(Of CheckBox)(Me, "Don't check for updates automatically", 20, 230, 400)
        chkNoAuto.Checked = NoAutoCheck()
        AddHandler chkNoAuto.CheckedChanged, Sub() cSettings.sSet("UpdaterNoAutoCheck", chkNoAuto.Checked)
        cmdDownload = AddButton(Me, "Download", 210, 262, DialogResult.Yes)
        CancelButton = AddButton(Me, "Close", 320, 262, DialogResult.Cancel)
    End Sub

    Public Function NoAutoCheck() As Boolean
        Return CBool(cSettings.sGet("UpdaterNoAutoCheck", False))
    End Function

    Public ReadOnly Property DoCheckNow As Boolean
        Get
            Return mvarCheckAlways OrElse (Now - CDate(cSettings.sGet("UpdaterLastCheck", Date.MinValue))).TotalDays >= CheckEveryDays
        End Get
    End Property

    ''' <summary>
    ''' Reads the newest version from VersionLink and compares it with CurrentVersion. Unless
    ''' SuppressForm is set, the answer is shown in this window, which offers a newer version for
    ''' download into Folder.
    ''' </summary>
    Public Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal VersionLink As String, ByVal DetailsLink As String, ByVal UpdaterFile As String,
                              ByVal Folder As String, ByVal CurrentVersion As String, ByVal Product As String)
        Try
            RaiseEvent Status("Checking for a new version of " & Product & "...")
            Dim Newest As Version = Nothing
            Dim Lines As String() = FetchText(VersionLink).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If Lines.Length = 0 OrElse Not Version.TryParse(Lines(0).Trim, Newest) Then Throw New InvalidDataException("No version in " & VersionLink)
            cSettings.sSet("UpdaterLastCheck", Now)
            Dim Current As Version = Nothing
            If Not Version.TryParse(CurrentVersion, Current) Then Current = New Version(0, 0)

            If Newest <= Current Then
                Dim Message As String = Product & " " & CurrentVersion & " is the newest version."
                RaiseEvent Status(Message)
                If Not SuppressForm Then ShowAnswer(Message, "", False)
            Else
                RaiseEvent NewVersionAvailable(Product & " " & Newest.ToString)
                If Not SuppressForm Then
                    Dim Details As String = ""
                    Try
                        Details = frmReport.HtmlToText(FetchText(DetailsLink))
                    Catch ex As Exception
                        cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                    If ShowAnswer(Product & " " & Newest.ToString & " is available (you have " & CurrentVersion & ").", Details, True) = DialogResult.Yes Then
                        RaiseEvent Status("Downloading " & UpdaterFile & "...")
                        Directory.CreateDirectory(Folder)
                        File.WriteAllBytes(Path.Combine(Folder, UpdaterFile), Fetch(New Uri(New Uri(VersionLink), UpdaterFile).AbsoluteUri))
                        RaiseEvent Status("The update will be installed when " & Product & " closes.")
                        RaiseEvent InstallFile(Folder, UpdaterFile)
                    End If
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            RaiseEvent Status("Unable to check for updates.")
            If Not SuppressForm Then ShowAnswer("Unable to check for updates: " & ex.Message, "", False)
        End Try
        RaiseEvent Finished()
    End Sub

    Private Function ShowAnswer(ByVal Message As String, ByVal Details As String, ByVal OfferDownload As Boolean) As DialogResult
        lblStatus.Text = Message
        txtDetails.Text = Details
        cmdDownload.Visible = OfferDownload
        Return ShowDialog()
    End Function

    Private Function Fetch(ByVal Link As String) As Byte()
        Dim Request As Net.WebRequest = Net.WebRequest.Create(Link)
        Request.Timeout = 15000
        Using Response As Net.WebResponse = Request.GetResponse, Source As Stream = Response.GetResponseStream, Result As New MemoryStream
            Source.CopyTo(Result)
            Return Result.ToArray
        End Using
    End Function

    Private Function FetchText(ByVal Link As String) As String
        Return System.Text.Encoding.UTF8.GetString(Fetch(Link))
    End Function
End Class
