Option Strict Off
Option Explicit On

Imports SJVars.clsShared
''' <summary>
''' Lets the user pick one of the backup zips that the caller puts in listAB. Cancelled is False
''' only after OK.
''' </summary>
Friend Class frmRestoreAutobackup
    Inherits System.Windows.Forms.Form

    Public Cancelled As Boolean = True

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click, listAB.DoubleClick
        Cancelled = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Me.Close()
    End Sub

    Private Sub frmRestoreAutobackup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
    End Sub
End Class
