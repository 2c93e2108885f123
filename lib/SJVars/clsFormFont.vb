Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The font of the program's forms, and the menu that chooses it: "Windows Default (name)"
''' first, then every installed font.
''' </summary>
Public Class clsFormFont
    Private Const DefaultItem As String = "Windows Default"
    Private mvarFontName As String = ""

    Public ReadOnly Property DefaultUIFont As Font
        Get
            Return If(SystemFonts.MessageBoxFont, Control.DefaultFont)
        End Get
    End Property

    Public Sub FillFontMenu(ByVal Menu As ToolStripMenuItem)
        Menu.DropDownItems.Clear()
        Menu.DropDownItems.Add(DefaultItem & " (" & DefaultUIFont.Name & ")")
        For Each Name As String In clsFonts.FontNames
            Menu.DropDownItems.Add(Name)
        Next
    End Sub

    ''' <summary>
    ''' Gives the form (and the controls that take its font) the font; a name that starts with
    ''' "Windows Default", or none, means the default UI font.
    ''' </summary>
    Public Sub SetFormFont(ByVal Frm As Form, ByVal FontName As String, ByVal Size As Single)
        If FontName = "" OrElse FontName.StartsWith(DefaultItem) Then FontName = DefaultUIFont.Name
        Try
            Frm.Font = New Font(FontName, Size)
            mvarFontName = FontName
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Ticks the menu item of the font last set, and no other.
    ''' </summary>
    Public Sub TickCurrentFont(ByVal Menu As ToolStripMenuItem)
        Dim Found As Boolean = False
        For Each Item As ToolStripMenuItem In Menu.DropDownItems.OfType(Of ToolStripMenuItem)
            Dim Name As String = If(Item.Text.StartsWith(DefaultItem), DefaultUIFont.Name, Item.Text)
            Item.Checked = Not Found AndAlso Name = mvarFontName
            Found = Found OrElse Item.Checked
        Next
    End Sub
End Class
