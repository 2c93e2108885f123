' Dialog that lets the user choose a txt, rtf or html file to import and checks the choice before
' accepting it. The file picker and the OK button both run the same WIPOK check. Only a passing
' check on OK clears Cancelled and closes, so the caller can then read Cancelled and the chosen
' path. Window placement is restored on load and saved on every close under the key "ImportWIP".
Imports SJVars

Friend Class frmImportWIP
	Inherits System.Windows.Forms.Form

	' Closing the dialog any way but OK counts as cancelled.
	Public Cancelled As Boolean = True

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If WIPOK() Then
            Cancelled = False
            ' A closed modal form is not disposed, so the caller can still read Cancelled and txtWipFile.
            Close()
            Lorbeto.cDelay.DoEvents()
        End If
	End Sub

    Private Sub cmdPickWIP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPickWIP.Click
        Dim yFilter As String
        yFilter = "Supported Formats (txt,rtf,html)|*.txt;*.rtf;*.html;*.htm"
        ' The picker opens in the folder of the path already in the box, so a second pick starts
        ' where the last one was.
        txtWipFile.Text = clsShared.cFileSel.AskForFilename("Select a file to import", "FileToImport.rtf", clsShared.cFile.PathOnly(txtWipFile.Text), "*.txt;*.rtf;*.html", yFilter)
        ' Checking at once reports a bad choice straight after picking rather than only when OK is
        ' pressed.
        WIPOK()
    End Sub

    Private Sub frmImportWIP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This runs for OK, Cancel and the window's own close button alike.
        clsShared.cSettings.StoreWindowSettings("ImportWIP", Me)
    End Sub

    Private Sub frmImportWIP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter5_Ico
        clsShared.cSettings.ReadWindowSettings("ImportWIP", Me, True)
    End Sub

    Private Function WIPOK() As Boolean
        Dim yExt As String

        ' Lowercasing lets "Notes.RTF" pass as "rtf". The extension is read even for an empty box,
        ' but the blank-box test comes first.
        yExt = LCase(clsShared.cFile.ExtOnly(txtWipFile.Text))
        If Trim(txtWipFile.Text) = "" Then
            WIPOK = False
            clsShared.cLang.TransMsgBox("You must select an import file")
        ElseIf yExt <> "txt" And yExt <> "htm" And yExt <> "html" And yExt <> "rtf" Then
            clsShared.cLang.TransMsgBox("Unsupported format. Please choose a txt, rtf or html file.")
            ' The box is cleared only for a wrong format. A missing file keeps its path so it can
            ' be corrected.
            txtWipFile.Text = ""
            WIPOK = False
        Else
            WIPOK = True
        End If
        ' The file's existence is tested only after the name and extension pass, so each call
        ' shows at most one message.
        If WIPOK = True And clsShared.cFile.FileExists(Trim(txtWipFile.Text)) = False Then
            WIPOK = False
            clsShared.cLang.TransMsgBox("Your import file does not exist.")
        End If
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Close()
    End Sub

End Class
