Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Places the controls of the library's small dialogs.
''' </summary>
Friend Module modLayout
    Friend Function AddControl(Of T As {Control, New})(ByVal Parent As Control, ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Width As Integer = 100) As T
        Dim c As New T With {.Text = Text, .Location = New Point(X, Y), .Width = Width}
        ' CObj lets the generic T be cast to Label. AutoSize then sizes a label to its text, in
        ' place of the Width given.
        If TypeOf c Is Label Then CType(CObj(c), Label).AutoSize = True
        Parent.Controls.Add(c)
        Return c
    End Function

    Friend Function AddButton(ByVal Parent As Form, ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Result As DialogResult = DialogResult.None) As Button
        Dim b As Button = AddControl(Of Button)(Parent, Text, X, Y)
        ' With None the button doesn't close the dialog itself; any other result closes a
        ' ShowDialog with that value.
        b.DialogResult = Result
        Return b
    End Function

    ''' <summary>
    ''' A fixed dialog of the given client size, without minimise and maximise boxes.
    ''' </summary>
    Friend Sub SetupDialog(ByVal Frm As Form, ByVal Title As String, ByVal Width As Integer, ByVal Height As Integer)
        Frm.Text = Title
        Frm.FormBorderStyle = FormBorderStyle.FixedDialog
        Frm.MaximizeBox = False
        Frm.MinimizeBox = False
        Frm.ShowInTaskbar = False
        Frm.StartPosition = FormStartPosition.CenterScreen
        ' ClientSize leaves out the title bar and borders, so the controls' X and Y fit inside it.
        Frm.ClientSize = New Size(Width, Height)
    End Sub
End Module
