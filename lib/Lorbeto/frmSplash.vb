Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The start-up picture, with a line telling what the program is doing.
''' </summary>
Public Class frmSplash
    Inherits Form

    Private lblStatus As Label

    Public Sub New(ByVal Picture As Bitmap)
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        BackColor = Color.White
        If Picture IsNot Nothing Then BackgroundImage = Picture
        ' The window is at least 400 by 250 and grows to the picture, so a 300 by 500 picture
        ' gives 400 by 500.
        ClientSize = New Size(Math.Max(400, If(Picture Is Nothing, 0, Picture.Width)), Math.Max(250, If(Picture Is Nothing, 0, Picture.Height)))
        lblStatus = New Label With {.Dock = DockStyle.Bottom, .Height = 24, .TextAlign = ContentAlignment.MiddleCenter, .BackColor = Color.Transparent}
        Controls.Add(lblStatus)
    End Sub

    Public Sub UpdateSplash(ByVal Status As String)
        lblStatus.Text = Status
        ' Refresh repaints at once, so the status shows even while start-up work keeps the message
        ' loop from running.
        lblStatus.Refresh()
    End Sub

    Public Sub DoHide()
        Hide()
    End Sub
End Class
