' Declares the editor form's control fields WithEvents, letting Handles clauses in the partial
' class bind their events.
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Windows.Forms.Keys
Imports Spellchecker
Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

#Region "Delegates and Events"
#End Region

#Region "Declarations"

#End Region

#Region "Windows Form Designer generated code"

    Public WithEvents cmdClear As System.Windows.Forms.Button
    ''' <summary>
    ''' Private, unlike the public controls, so only this form reaches the menu.
    ''' </summary>
    Private WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents txtDesc As System.Windows.Forms.RichTextBox
    Public WithEvents txtTitle As System.Windows.Forms.TextBox
#End Region

End Class
