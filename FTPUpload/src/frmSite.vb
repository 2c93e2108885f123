''' <summary>
''' Edits one site. A new one is added on OK; one given to Fill has been taken out of cSites by the
''' caller and goes back when the form closes, changed on OK, as it was otherwise.
''' </summary>
Friend Class frmSite
    Private cSite As clsSite

    Public Sub Fill(Site As clsSite)
        cSite = Site
        txtName.Text = Site.Name
        txtAddress.Text = Site.Address
        txtLogin.Text = Site.Login
        txtPassword.Text = Site.Password
        txtDest.Text = Site.DefaultDest
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If cSite Is Nothing Then cSite = New clsSite
        cSite.Name = txtName.Text
        cSite.Address = txtAddress.Text
        cSite.Login = txtLogin.Text
        cSite.Password = txtPassword.Text
        cSite.DefaultDest = txtDest.Text
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSite_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If cSite IsNot Nothing Then cSites.AddSite(cSite)
    End Sub
End Class
