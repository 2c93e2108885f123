Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Open, save and folder dialogs. A pattern such as "*.yw5;*.yw6" is the dialog's filter; each
''' function answers the chosen path, or "" when the dialog is cancelled.
''' </summary>
Public Class clsFileSelect
    Private Function Ask(ByVal Dlg As FileDialog, ByVal Title As String, ByVal Folder As String, ByVal DefaultName As String, ByVal Filter As String) As String
        Return If(AskMany(Dlg, Title, Folder, DefaultName, Filter).FirstOrDefault, "")
    End Function

    Private Function AskMany(ByVal Dlg As FileDialog, ByVal Title As String, ByVal Folder As String, ByVal DefaultName As String, ByVal Filter As String) As String()
        Using Dlg
            Dlg.Title = clsShared.cLang.GetTranslation(Title)
            If clsShared.cFile.FolderExists(Folder) Then Dlg.InitialDirectory = Folder
            Dlg.FileName = DefaultName
            Dlg.Filter = Filter
            If Dlg.ShowDialog = DialogResult.OK Then Return Dlg.FileNames
        End Using
        Return New String() {}
    End Function

    Private Shared Function PatternFilter(ByVal Pattern As String) As String
        Return Pattern & "|" & Pattern
    End Function

    ''' <summary>
    ''' Asks for a file to write; OverwritePrompt asks before an existing file is chosen.
    ''' </summary>
    Public Function GetOutputFilename(ByVal Title As String, ByVal Folder As String, ByVal DefaultName As String, ByVal Pattern As String,
                                      Optional ByVal OverwritePrompt As Boolean = True) As String
        Return Ask(New SaveFileDialog With {.OverwritePrompt = OverwritePrompt}, Title, Folder, DefaultName, PatternFilter(Pattern))
    End Function

    ''' <summary>
    ''' Asks for an existing file. Called with two arguments the second is the pattern; with four
    ''' it is the name offered and the fourth the pattern.
    ''' </summary>
    Public Function GetFile(ByVal Folder As String, ByVal NameOrPattern As String, Optional ByVal Title As String = "", Optional ByVal Pattern As String = "") As String
        If Pattern = "" Then Return Ask(New OpenFileDialog, Title, Folder, "", PatternFilter(NameOrPattern))
        Return Ask(New OpenFileDialog, Title, Folder, NameOrPattern, PatternFilter(Pattern))
    End Function

    Public Function AskForFilename(ByVal Title As String, ByVal Folder As String, ByVal Pattern As String) As String
        Return Ask(New OpenFileDialog, Title, Folder, "", PatternFilter(Pattern))
    End Function

    ''' <summary>
    ''' Asks for an existing file, offering DefaultName, with the dialog filter Filter
    ''' ("Description|patterns"; Pattern when it is empty).
    ''' </summary>
    Public Function AskForFilename(ByVal Title As String, ByVal DefaultName As String, ByVal Folder As String, ByVal Pattern As String, ByVal Filter As String) As String
        Return Ask(New OpenFileDialog, Title, Folder, DefaultName, If(Filter = "", PatternFilter(Pattern), Filter))
    End Function

    ''' <summary>
    ''' Asks for one or more existing files; the chosen paths, or an empty collection.
    ''' </summary>
    Public Function GetFiles(ByVal Folder As String, ByVal Title As String, ByVal Pattern As String) As Collection
        Dim Files As New Collection
        For Each FileName As String In AskMany(New OpenFileDialog With {.Multiselect = True}, Title, Folder, "", PatternFilter(Pattern))
            Files.Add(FileName)
        Next
        Return Files
    End Function

    ''' <summary>
    ''' Asks for a folder, starting at Folder; NewFolderButton lets the user make one.
    ''' </summary>
    Public Function GetPath(ByVal Folder As String, ByVal Title As String, ByVal NewFolderButton As Boolean) As String
        Using Dlg As New FolderBrowserDialog With {.Description = clsShared.cLang.GetTranslation(Title), .ShowNewFolderButton = NewFolderButton}
            If Directory.Exists(Folder) Then Dlg.SelectedPath = Folder
            If Dlg.ShowDialog = DialogResult.OK Then Return Dlg.SelectedPath
        End Using
        Return ""
    End Function
End Class
