Imports System.Windows.Forms

''' <summary>
''' The about box: the program's title, version and copyright, and a link to a web page.
''' </summary>
Public Class frmAbout
    Inherits Form

    Private cLog As clsLog
    Private WithEvents lnkDonate As LinkLabel

    Public Sub New(ByVal Log As clsLog)
        cLog = Log
        Dim Asm As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), Reflection.Assembly.GetExecutingAssembly())
        Dim Copyright As Reflection.AssemblyCopyrightAttribute = CType(Attribute.GetCustomAttribute(Asm, GetType(Reflection.AssemblyCopyrightAttribute)), Reflection.AssemblyCopyrightAttribute)
        SetupDialog(Me, "About " & App.Title, 360, 150)
        AddControl(Of Label)(Me, App.Title & " " & Asm.GetName.Version.ToString, 20, 20)
        If Copyright IsNot Nothing Then AddControl(Of Label)(Me, Copyright.Copyright, 20, 45)
        lnkDonate = AddControl(Of LinkLabel)(Me, "", 20, 75, 320)
        lnkDonate.Visible = False
        AcceptButton = AddButton(Me, "OK", 250, 110, DialogResult.OK)
        AddHandler CType(AcceptButton, Button).Click, Sub() Close()
    End Sub

    ''' <summary>
    ''' Shows the link as one that leads to the page where ProgName is registered.
    ''' </summary>
    Public Sub ChangeDonateToRegister(ByVal Link As String, ByVal ProgName As String)
        lnkDonate.Text = "Register " & ProgName
        lnkDonate.Tag = Link
        lnkDonate.Visible = True
    End Sub

    Private Sub lnkDonate_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkDonate.LinkClicked
        Try
            Try
                Process.Start(CStr(lnkDonate.Tag))
            Catch ex As Exception When IO.Path.DirectorySeparatorChar = "/"c
                ' Where the system is not Windows, the desktop's opener shows the page.
                Process.Start(New ProcessStartInfo("xdg-open", """" & CStr(lnkDonate.Tag) & """") With {.UseShellExecute = False})
            End Try
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
