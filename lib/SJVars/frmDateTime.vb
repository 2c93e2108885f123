Imports System.Windows.Forms

''' <summary>
''' The modal picker behind cGetDate and cGetTime: one date or time field with OK and Cancel.
''' </summary>
Public Class frmDateTime
    Inherits Form

    Friend Picker As New DateTimePicker
    Private cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' A date picker, or with TimeFormat (such as "HH:mm") a time picker in that format.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal Value As Date, Optional ByVal TimeFormat As String = "")
        Name = "frmDateTime"
        Text = If(Title = "", "Pick", Title)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Drawing.Size(260, 80)
        Picker.SetBounds(10, 10, 240, 24)
        If TimeFormat <> "" Then
            Picker.Format = DateTimePickerFormat.Custom
            Picker.CustomFormat = TimeFormat
            Picker.ShowUpDown = True
            Value = Date.Today.Add(Value.TimeOfDay)
        Else
            Picker.Format = DateTimePickerFormat.Long
        End If
        If Value >= Picker.MinDate AndAlso Value <= Picker.MaxDate Then Picker.Value = Value
        cmdOK.SetBounds(94, 45, 75, 25)
        cmdCancel.SetBounds(175, 45, 75, 25)
        Controls.AddRange({Picker, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        clsShared.cLang.TranslateForm(Me)
    End Sub
End Class
