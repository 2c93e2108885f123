Imports System.Windows.Forms

''' <summary>
''' Asks the user for an existing file.
''' </summary>
Public Class clsFileSel
    Private cLog As clsLog

    Public Sub New(ByVal Log As clsLog)
        cLog = Log
    End Sub

    ''' <summary>
    ''' Shows the open dialog in StartFolder with DefaultName filled in. Patterns ("*.jpg|*.png")
    ''' are the names the picked file must fit; Filter is the dialog's filter. Gives "" when the
    ''' user cancels or picks a file that fits none of the patterns.
    ''' </summary>
    Public Function GetFileWithFilter(ByVal StartFolder As String, ByVal DefaultName As String, ByVal Prompt As String, ByVal Patterns As String, ByVal Filter As String) As String
        Try
            Using Dlg As New OpenFileDialog
                Dlg.InitialDirectory = StartFolder
                Dlg.FileName = DefaultName
                Dlg.Title = Prompt
                Dlg.Filter = Filter
                Dlg.CheckFileExists = True
                If Dlg.ShowDialog <> DialogResult.OK Then Return ""
                Dim Name As String = IO.Path.GetFileName(Dlg.FileName)
                For Each Pattern As String In Patterns.Split("|"c)
                    If LCase(Name) Like LCase(Pattern) Then Return Dlg.FileName
                Next
                cLog.AddAction("Picked file does not fit " & Patterns & ": " & Dlg.FileName)
            End Using
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return ""
    End Function
End Class
