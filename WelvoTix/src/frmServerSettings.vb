Imports SJVars
Imports BelroZa

''' <summary>
''' Edits the port, user and password kept in the shared settings.
''' </summary>
Public Class frmServerSettings
    Dim cHtml As New clsXml

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' A non-numeric port becomes 6969, and the box shows that value. IsNumeric also accepts
        ' values such as 1.5, which are saved as typed.
        If Not IsNumeric(TextBox1.Text) Then
            TextBox1.Text = "6969"
        End If
        clsShared.cSettings.sSet("ServerPort", TextBox1.Text)
        clsShared.cSettings.sSet("RemoteUser", txtUsername.Text)
        ' Wrapped under the "PW" tag, which the client and the host unwrap with ExtractBase64.
        clsShared.cSettings.sSet("RemotePassword", cHtml.EncloseBase64(txtPassword.Text, "PW"))

        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without saving anything.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmServerSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = clsShared.cSettings.sGet("ServerPort", "6969")
        txtUsername.Text = clsShared.cSettings.sGet("RemoteUser", "")
        txtPassword.Text = cHtml.ExtractBase64(clsShared.cSettings.sGet("RemotePassword", ""), "PW")
    End Sub
End Class
