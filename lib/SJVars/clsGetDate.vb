Imports System.Windows.Forms

''' <summary>
''' Modal date picker.
''' </summary>
Public Class clsGetDate
    ''' <summary>
    ''' The picked date, or Date.FromOADate(0) when the picker is cancelled.
    ''' </summary>
    Public Function GetDate(ByVal Title As String, ByVal DefaultDate As Date) As Date
        Using Frm As New frmDateTime(Title, DefaultDate)
            If Frm.ShowDialog = DialogResult.OK Then Return Frm.Picker.Value.Date
        End Using
        Return Date.FromOADate(0)
    End Function
End Class
