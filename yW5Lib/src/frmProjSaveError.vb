''' <summary>
''' Dialog shown after a failed project save, returning the user's choice through DialogResult.
''' </summary>
Public Class frmProjSaveError
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles cmdRetry.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles cmdSaveElsewhere.Click
		' Yes stands for saving elsewhere.
		Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
End Class
