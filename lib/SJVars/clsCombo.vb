Imports System.Windows.Forms

''' <summary>
''' Combo boxes whose items carry an ID.
''' </summary>
Public Class clsCombo
    ''' <summary>
    ''' Selects the first item whose ID is the one given; with none the selection stays.
    ''' </summary>
    Public Sub FindIDinCombo(ByVal ID As Integer, ByVal Combo As ComboBox)
        For i As Integer = 0 To Combo.Items.Count - 1
            Dim Item As Object = Combo.Items(i)
            If Item.ID = ID Then
                Combo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub
End Class
