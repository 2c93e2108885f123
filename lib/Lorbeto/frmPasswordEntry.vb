Imports System.Windows.Forms

''' <summary>
''' Asks for a project's password; PasswordOk tells, once the dialog is closed, whether the one
''' typed is the project's.
''' </summary>
Public Class frmPasswordEntry
    Inherits Form

    Private mvarPassword As String
    Private txtPassword As TextBox
    Private mvarOk As Boolean = False

    Public Sub New(ByVal Password As String)
        mvarPassword = Password
        SetupDialog(Me, "Password", 320, 100)
        AddControl(Of Label)(Me, "This project is protected. Enter its password:", 20, 15)
        txtPassword = AddControl(Of TextBox)(Me, "", 20, 40, 280)
        txtPassword.UseSystemPasswordChar = True
        AcceptButton = AddButton(Me, "OK", 90, 70, DialogResult.OK)
        CancelButton = AddButton(Me, "Cancel", 200, 70, DialogResult.Cancel)
        AddHandler CType(AcceptButton, Button).Click, Sub() mvarOk = (txtPassword.Text = mvarPassword)
    End Sub

    Public ReadOnly Property PasswordOk As Boolean
        Get
            Return mvarOk
        End Get
    End Property
End Class
