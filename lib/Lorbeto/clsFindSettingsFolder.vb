Imports System.IO

''' <summary>
''' Finds the folder that holds the program's settings file: the program's own folder where the
''' file is there (a copy run from a stick), else the user's application-data folder.
''' </summary>
Public Class clsFindSettingsFolder
    Private cLog As clsLog

    Public Sub New(ByVal Log As clsLog)
        cLog = Log
    End Sub

    ''' <summary>
    ''' The folder holding IniFile: beside the program if it is there, else
    ''' ApplicationData\(IniFile without extension), made when MakeFolder is set.
    ''' </summary>
    Public Function FindSettingsFolder(ByVal IniFile As String, ByVal MakeFolder As Boolean) As String
        If File.Exists(Path.Combine(App.Path, IniFile)) Then Return App.Path
        Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Path.GetFileNameWithoutExtension(IniFile))
        Try
            If MakeFolder Then Directory.CreateDirectory(Folder)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return Folder
    End Function
End Class
