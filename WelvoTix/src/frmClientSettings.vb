Imports SJVars

''' <summary>
''' The client side of the collaboration settings: the host's address and port, and the login
''' that the host's frmServerSettings holds, kept under the keys that clsNetClient reads.
''' </summary>
Public Class frmClientSettings
    Dim cHtml As New clsXml

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If Not IsNumeric(txtPort.Text) Then
            txtPort.Text = "6969"
        End If
        clsShared.cSettings.sSet("ServerIP", txtServer.Text)
        clsShared.cSettings.sSet("ServerPort", txtPort.Text)
        clsShared.cSettings.sSet("RemoteUser", txtUsername.Text)
        clsShared.cSettings.sSet("RemotePassword", cHtml.EncloseBase64(txtPassword.Text, "PW"))
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmClientSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtServer.Text = clsShared.cSettings.sGet("ServerIP", "")
        txtPort.Text = clsShared.cSettings.sGet("ServerPort", "6969")
        txtUsername.Text = clsShared.cSettings.sGet("RemoteUser", "")
        txtPassword.Text = cHtml.ExtractBase64(clsShared.cSettings.sGet("RemotePassword", ""), "PW")
    End Sub
End Class
