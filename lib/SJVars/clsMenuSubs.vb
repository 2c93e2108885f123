Imports System.Windows.Forms

''' <summary>
''' Enables or disables every item of a menu at once.
''' </summary>
Public Class clsMenuSubs
    ''' <summary>
    ''' Sets only the items directly in the collection; the items in their submenus keep their
    ''' state.
    ''' </summary>
    Private Shared Sub SetItems(ByVal Items As ToolStripItemCollection, ByVal Enabled As Boolean)
        For Each Item As ToolStripItem In Items
            Item.Enabled = Enabled
        Next
    End Sub

    Public Sub DisableDropdownItems(ByVal Menu As ToolStripMenuItem)
        SetItems(Menu.DropDownItems, False)
    End Sub

    ''' <summary>
    ''' Takes a whole strip, so every top-level entry of a menu bar is disabled at once.
    ''' </summary>
    Public Sub DisableDropdownItems(ByVal Menu As ToolStrip)
        SetItems(Menu.Items, False)
    End Sub

    Public Sub EnableDropdownItems(ByVal Menu As ToolStripMenuItem)
        SetItems(Menu.DropDownItems, True)
    End Sub
End Class
