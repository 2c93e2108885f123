#Region "Imports"
Imports Lorbeto
Imports SJVars
#End Region

Friend Class frmGlobalReplace
    Inherits System.Windows.Forms.Form

#Region "Variables"
    Private Sensitive As Boolean
#End Region

    Private cProject As yW5Lib.clsProject
#Region "Initialisation"
    Public Sub New(ByRef ProjectClass As yW5Lib.clsProject)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        cProject = ProjectClass

    End Sub

    Private Sub frmGlobalReplace_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo LoadError

        Me.Icon = My.Resources.yWriter5_Ico

        'Set language
        If clsShared.cLang.CurrentLanguage <> "English" Then
            clsShared.cLang.TranslateForm(Me)
        End If

        'Set font
        clsShared.cFormFont.SetFormFont(Me, clsShared.cSettings.sGet("FormFont", DefaultUIFont.Name), clsShared.cSettings.sGet("UIFontSize", DefaultUIFont.Size))
        Exit Sub
LoadError:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        ' Logs the error and carries on with the next step, so a failed translation still lets the
        ' font be set.
        Resume Next

    End Sub
#End Region

    Private Sub chkCaseSensitive_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCaseSensitive.CheckStateChanged
        ReadCaseSensitive()
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim iCount As Integer
        Dim cScene As yW5Lib.clsScene
        Dim sMarkup As String
        Dim cRTF As Lorbeto.clsRTF

        'Check if sensitive is switched on
        ReadCaseSensitive()

        clsShared.cSubs.BusyMouse()
        cRTF = New clsRTF(clsShared.cLog, clsShared.cSettings)

        'Check if any scenes are locked, if they are don't save any of them
        'This will prevent having saved some scenes and not others, leading to frozen words

        If cProject.AnyScenesLocked Then
            clsShared.cSubs.NormalMouse()
            clsShared.cLang.TransMsgBox("Global search/replace cancelled. One or more scenes are open in edit windows.")
            Exit Sub
        End If

        Try
            ' A scene is only changed if its plain text contains the search text, ignoring case;
            ' its title and description are not searched on their own.
            For Each cScene In cProject.Scenes
                'All data is stored in memory turn into markup and search/replace on it. Then store it again, writing to disk.

                If InStr(1, cScene.ConvertedToPlainText, txtLookfor.Text, CompareMethod.Text) > 0 Then

                    sMarkup = cRTF.RTFToMarkup((cScene.TextRTF))

                    'Just to show how many matches we've found
                    Try
                        Dim i As Integer = sMarkup.IndexOf(txtLookfor.Text, If(Sensitive, StringComparison.Ordinal, StringComparison.CurrentCultureIgnoreCase))
                        ' The length check stops the count at once for an empty search text, which
                        ' would otherwise match at every position.
                        While i >= 0 AndAlso txtLookfor.Text.Length > 0
                            iCount += 1
                            ' Searching again after the end of the match skips overlapping matches,
                            ' as Replace does, and the count follows the checkbox for case.
                            i = sMarkup.IndexOf(txtLookfor.Text, i + txtLookfor.Text.Length, If(Sensitive, StringComparison.Ordinal, StringComparison.CurrentCultureIgnoreCase))
                        End While

                    Catch ex As Exception
                        clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try

                    If Sensitive Then
                        sMarkup = Replace(sMarkup, txtLookfor.Text, txtReplaceWith.Text, 1, , CompareMethod.Binary)
                    Else
                        sMarkup = Replace(sMarkup, txtLookfor.Text, txtReplaceWith.Text, 1, , CompareMethod.Text)
                    End If

                    ' The markup must be set back on the scene before SaveRTFV5, which writes the
                    ' scene to disk.
                    cScene.SetMarkup(sMarkup)

                    If Sensitive Then
                        cScene.DescText = Replace(cScene.DescText, txtLookfor.Text, txtReplaceWith.Text, 1, , CompareMethod.Binary)
                        ' Title and description are plain strings, so they are replaced directly
                        ' rather than through markup.
                        cScene.Title = Replace(cScene.Title, txtLookfor.Text, txtReplaceWith.Text, 1, , CompareMethod.Binary)
                    Else
                        cScene.DescText = Replace(cScene.DescText, txtLookfor.Text, txtReplaceWith.Text, 1, , CompareMethod.Text)
                        cScene.Title = Replace(cScene.Title, txtLookfor.Text, txtReplaceWith.Text, 1, , CompareMethod.Text)
                    End If

                    cScene.SaveRTFV5(cProject.ProjectPath)

                End If
                ' Lets the UI respond between scenes during a long run.
                cDelay.RegularDoEvents()
            Next
            clsShared.cSubs.NormalMouse()
            clsShared.cLang.TransMsgBox("Replaced @1@ occurrences", MsgBoxStyle.OkOnly, "", CStr(iCount))

        Catch ex As Exception
            clsShared.cSubs.NormalMouse()
            MsgBox("Error during search/replace. Please check the log for more info.")
            clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' Closes the dialog after both success and error.
        Me.Close()
    End Sub

    Private Sub txtLookfor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLookfor.Enter
        clsShared.cText.HighlightText(txtLookfor)
    End Sub

    Private Sub txtReplaceWith_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReplaceWith.Enter
        clsShared.cText.HighlightText(txtReplaceWith)
    End Sub

    Private Sub ReadCaseSensitive()
        If chkCaseSensitive.CheckState = CheckState.Checked Then
            Sensitive = True
        Else
            Sensitive = False
        End If

    End Sub

End Class
