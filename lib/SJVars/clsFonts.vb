Imports System.Drawing
Imports System.Drawing.Text
Imports System.Windows.Forms

''' <summary>
''' The installed fonts.
''' </summary>
Public Class clsFonts
    ''' <summary>
    ''' The names of the installed font families that have a regular style.
    ''' </summary>
    Friend Shared Function FontNames() As String()
        Using Fonts As New InstalledFontCollection
            Return Fonts.Families.Where(Function(f) f.IsStyleAvailable(FontStyle.Regular)).Select(Function(f) f.Name).Distinct.ToArray
        End Using
    End Function

    Public Sub FillCombo(ByVal Items As ComboBox.ObjectCollection)
        Items.AddRange(FontNames)
    End Sub
End Class
