' Modal editor for one clsServer. DataToForm must run before the form is shown: it keeps a
' reference to the object, switches between POP3 and SMTP controls and fills the fields. OK writes
' every field back into that same object, and the caller reads Cancelled to learn whether the
' edits were abandoned.
Partial Public Class frmEditServer


    Private cServer As clsServer
    Public Cancelled As Boolean


    Public Sub DataToForm(ByRef ServerToEdit As clsServer, ByVal POP3 As Boolean)
        cServer = ServerToEdit
        If POP3 Then
            Me.chkDeleteOnRetrieve.Visible = True
            Me.chkAuth.Visible = False
            ' POP3 hides the authorisation checkbox, so the credentials panel is always shown.
            Me.panelAuth.Visible = True

        Else
            Me.chkDeleteOnRetrieve.Visible = False
            Me.chkAuth.Visible = True

        End If
        ' Port 0 counts as unset and gets 110 for POP3 or 25 for SMTP. The default is written into
        ' the server object itself, so it stays even if the dialog is cancelled.
        If cServer.Port = 0 Then
            If POP3 Then
                cServer.Port = 110 ' default port
            Else
                cServer.Port = 25
            End If
        End If
        txtAddress.Text = cServer.Address
        chkAuth.Checked = cServer.AuthorisationRqd
        txtPassword.Text = cServer.Password
        txtPort.Text = CStr(cServer.Port)
        chkSSL.Checked = cServer.SSLRqd
        txtTitle.Text = cServer.Title
        txtUsername.Text = cServer.Username
        chkDeleteOnRetrieve.Checked = cServer.DeleteOnRetrieve
        chkStopAtLast.Checked = cServer.StopAtLast
    End Sub


    Private Sub chkAuth_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAuth.CheckedChanged
        Me.panelAuth.Visible = chkAuth.Checked
    End Sub

    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        Dim newPort As Integer
        ' A non-numeric port such as "abc" keeps the dialog open with nothing saved.
        If Not Integer.TryParse(txtPort.Text, newPort) Then
            txtPort.Focus()
            Exit Sub
        End If
        cServer.Address = txtAddress.Text
        cServer.AuthorisationRqd = chkAuth.Checked
        cServer.Password = txtPassword.Text
        cServer.Port = newPort
        cServer.SSLRqd = chkSSL.Checked
        cServer.Title = txtTitle.Text
        cServer.Username = txtUsername.Text
        cServer.DeleteOnRetrieve = Me.chkDeleteOnRetrieve.Checked
        cServer.StopAtLast = chkStopAtLast.Checked
        Cancelled = False
        ' DialogResult OK tells FormClosing that this close is not a Cancel.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Me.Close()
    End Sub

    Private Sub frmEditServer_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the title bar, or through Cancel's Me.Close, marks the dialog cancelled
        ' unless OK has already set DialogResult.
        If e.CloseReason = CloseReason.UserClosing AndAlso DialogResult <> DialogResult.OK Then Cancelled = True
    End Sub

    Private Sub frmEditServer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
