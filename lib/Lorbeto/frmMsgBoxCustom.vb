Imports System.Windows.Forms

''' <summary>
''' A message box with two buttons of the caller's choosing; ShowDialog gives the result of the
''' button pressed.
''' </summary>
Public Class frmMsgBoxCustom
    Inherits Form

    Public Sub New(ByVal Result1 As DialogResult, ByVal Result2 As DialogResult, ByVal Button1 As String, ByVal Button2 As String,
                   ByVal Title As String, ByVal Question As String, ByVal Message As String)
        SetupDialog(Me, Title, 380, 130)
        AddControl(Of Label)(Me, Message, 20, 20)
        AddControl(Of Label)(Me, Question, 20, 50)
        AcceptButton = AddButton(Me, Button1, 150, 90, Result1)
        AddButton(Me, Button2, 260, 90, Result2)
    End Sub
End Class
