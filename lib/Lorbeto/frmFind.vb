Imports System.Windows.Forms

''' <summary>
''' The modeless find and replace window. It searches nothing itself: its buttons raise events
''' with the text typed and whether case must match, and the owner searches. What was searched
''' for stays in the drop-downs for the session.
''' </summary>
Public Class frmFind
    Inherits Form

    Public Event DoFind(ByVal SearchString As String, ByVal CaseSensitive As Boolean)
    Public Event DoPrevious(ByVal SearchString As String, ByVal CaseSensitive As Boolean)
    Public Event DoReplace(ByVal SearchString As String, ByVal ReplaceWith As String, ByVal CaseSensitive As Boolean)
    Public Event DoReplaceAll(ByVal SearchString As String, ByVal ReplaceWith As String, ByVal CaseSensitive As Boolean)

    Public cmbFind As ComboBox
    Public cmbReplace As ComboBox
    Public chkCase As CheckBox
    Public cmdFindNext, cmdPrevious, cmdReplace, cmdReplaceAll, cmdClose As Button
    Private lblReplace As Label
    Private cLog As clsLog

    Public Sub New(ByVal Log As clsLog)
        cLog = Log
        SetupDialog(Me, "Find", 420, 130)
        AddControl(Of Label)(Me, "Find what:", 10, 14)
        cmbFind = AddControl(Of ComboBox)(Me, "", 100, 10, 200)
        lblReplace = AddControl(Of Label)(Me, "Replace with:", 10, 44)
        cmbReplace = AddControl(Of ComboBox)(Me, "", 100, 40, 200)
        chkCase = AddControl(Of CheckBox)(Me, "Match case", 100, 72, 200)
        cmdFindNext = AddButton(Me, "Find Next", 310, 8)
        cmdPrevious = AddButton(Me, "Find Previous", 310, 36)
        cmdReplace = AddButton(Me, "Replace", 310, 64)
        cmdReplaceAll = AddButton(Me, "Replace All", 310, 92)
        cmdClose = AddButton(Me, "Close", 10, 98)
        AcceptButton = cmdFindNext
        CancelButton = cmdClose
        AddHandler cmdFindNext.Click, Sub() If Remember() Then RaiseEvent DoFind(cmbFind.Text, chkCase.Checked)
        AddHandler cmdPrevious.Click, Sub() If Remember() Then RaiseEvent DoPrevious(cmbFind.Text, chkCase.Checked)
        AddHandler cmdReplace.Click, Sub() If Remember() Then RaiseEvent DoReplace(cmbFind.Text, cmbReplace.Text, chkCase.Checked)
        AddHandler cmdReplaceAll.Click, Sub() If Remember() Then RaiseEvent DoReplaceAll(cmbFind.Text, cmbReplace.Text, chkCase.Checked)
        AddHandler cmdClose.Click, Sub() Close()
    End Sub

    Public Sub New(ByVal Log As clsLog, ByVal Lang As clsLang)
        Me.New(Log)
        Lang.TranslateForm(Me)
    End Sub

    ''' <summary>
    ''' Readies the window for a new search: the replace line and Replace button go with
    ''' HideReplace, the Replace All button with HideReplaceAll; the text is selected for typing.
    ''' </summary>
    Public Sub ResetControls(ByVal HideReplace As Boolean, ByVal HideReplaceAll As Boolean)
        lblReplace.Visible = Not HideReplace
        cmbReplace.Visible = Not HideReplace
        cmdReplace.Visible = Not HideReplace
        cmdReplaceAll.Visible = Not HideReplaceAll
        cmbFind.SelectAll()
    End Sub

    ''' <summary>
    ''' Puts the typed text at the top of its drop-down; False when there is nothing to search for.
    ''' </summary>
    Private Function Remember() As Boolean
        If cmbFind.Text = "" Then Return False
        For Each Box As ComboBox In {cmbFind, cmbReplace}
            Dim s As String = Box.Text
            If s <> "" Then
                Box.Items.Remove(s)
                Box.Items.Insert(0, s)
                Box.Text = s
            End If
        Next
        Return True
    End Function
End Class
