Imports System.Windows.Forms

''' <summary>
''' Modal time picker.
''' </summary>
Public Class clsGetTime
    ''' <summary>
    ''' The picked time (seconds shown with ShowSeconds), or Date.FromOADate(0) when the picker is
    ''' cancelled.
    ''' </summary>
    Public Function GetTime(ByVal DefaultTime As Date, ByVal ShowSeconds As Boolean, ByVal Title As String) As Date
        Using Frm As New frmDateTime(Title, DefaultTime, If(ShowSeconds, "HH:mm:ss", "HH:mm"))
            If Frm.ShowDialog = DialogResult.OK Then Return Frm.Picker.Value
        End Using
        Return Date.FromOADate(0)
    End Function
End Class
