Imports System.IO
Imports Lorbeto

Public Module modYW3
    ''' <summary>
    ''' Loads one record's settings file from ProjectPath\Data into cData and reads the fields every
    ''' record has (ID, Title, Desc, Tags, Unused); False when the file is missing or lies outside
    ''' that folder.
    ''' </summary>
    Friend Function LoadYW3Record(ByVal ProjectPath As String, ByVal RecordFile As String, ByVal Record As Object, ByRef cData As clsSettings) As Boolean
        Dim strDataPath As String = Path.Combine(ProjectPath, "Data")
        Dim strFile As String = Path.Combine(strDataPath, RecordFile)
        cData = New clsSettings(SJVars.clsShared.cLog)
        If Not Path.GetFullPath(strFile).StartsWith(Path.GetFullPath(strDataPath)) OrElse Not File.Exists(strFile) Then
            SJVars.clsShared.cLog.AddAction("Could not find or load " & strFile, "", "")
            Return False
        End If
        cData.LoadSettings(strFile)
        Record.ID = cData.sGet("ID", 0)
        Record.Title = cData.sGet("Title", "")
        Record.DescText = cData.sGet("Desc", "")
        Record.Tags = cData.sGet("Tags", "")
        Record.Unused = cData.sGet("Unused", False)
        Return True
    End Function
End Module

Namespace Enums
    Public Enum ChapterTypes
        ChapterNormal = 0
        ChapterNotes = 1
    End Enum
End Namespace
