Imports System.IO
Imports Lorbeto

''' <summary>
''' A version-3 record: it reads itself from its own settings file in the project's Data folder.
''' </summary>
Public Interface clsGenericYW3Iface
    Function ImportYW3(ByVal ProjectPath As String, ByVal RecordFile As String) As Boolean
End Interface

''' <summary>
''' Base of every version-3 collection, keyed by ID as its version-4 counterpart. The collection's
''' settings file in Data lists the record files as a numbered set (Scenes_1, Chapters_1 ...).
''' </summary>
Public Class clsGenericYW3Base(Of T As {New, clsGenericYW4Iface, clsGenericYW3Iface})
    Inherits clsGenericYW4Base(Of T)

    Private mvarSetName As String

    Public Sub New(Optional ByVal SetName As String = "Scenes")
        mvarSetName = SetName
    End Sub

    ''' <summary>
    ''' Stops with False at the first blank or unreadable entry; records added before it stay.
    ''' </summary>
    Public Function ImportYW3(ByVal ProjectPath As String, ByVal IniFilename As String) As Boolean
        Clear()
        Dim data As New clsSettings(SJVars.clsShared.cLog)
        Dim cRecord As T
        Dim sData As String
        data.LoadSettings(Path.Combine(Path.Combine(ProjectPath, "Data"), SJVars.clsShared.cFile.FileOnly(IniFilename)))
        For intLoop As Integer = 1 To data.SetCount(mvarSetName)
            cRecord = New T
            sData = data.sGet(mvarSetName & "_" & intLoop, "")
            If sData = "" OrElse Not cRecord.ImportYW3(ProjectPath, sData) OrElse Not Added(cRecord) Then
                SJVars.clsShared.cLog.AddAction("Error loading " & mvarSetName & " entry " & intLoop & " (" & sData & ")", "", "")
                Return False
            End If
        Next intLoop
        Return True
    End Function
End Class
