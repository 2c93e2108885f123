Imports System.Reflection

''' <summary>
''' Reads the version-2 scenes that a text holds. Each scene starts at a "&lt;@@@&gt;" marker and
''' runs to the next one or the end; text before the first marker is not a scene. In a scene, lines
''' "Name=Value" give its fields (Desc, LongDesc, Actor, Goal, Conflict, Result, Day, Hour, Minute,
''' LastsDays, LastsHours, LastsMinutes, Field1 to Field4, Status; names in any case, others
''' ignored), and "Content=" begins the scene's text, which runs to the end of the scene.
''' </summary>
Public Class clsYW2Text
    Private ReadOnly cLog As Lorbeto.clsLog
    Private ReadOnly Scenes As New List(Of clsYW2Scene)

    Public Sub New(ByVal Log As Lorbeto.clsLog)
        cLog = Log
    End Sub

    Public ReadOnly Property SceneCount As Integer
        Get
            Return Scenes.Count
        End Get
    End Property

    ''' <summary>
    ''' The scene at Index, counted from 1.
    ''' </summary>
    Public Function Scene(ByVal Index As Integer) As clsYW2Scene
        Return Scenes(Index - 1)
    End Function

    ''' <summary>
    ''' Reads the scenes of Text, after those read before when Append is True, else in their place.
    ''' </summary>
    Public Sub SetText(ByVal Text As String, ByVal Append As Boolean)
        If Not Append Then Scenes.Clear()
        Dim Blocks As String() = Text.Replace(vbCrLf, vbLf).Split({SCENE_MARKER}, StringSplitOptions.None)
        For b As Integer = 1 To Blocks.Length - 1
            Scenes.Add(ReadScene(Blocks(b)))
        Next
    End Sub

    Private Function ReadScene(ByVal Block As String) As clsYW2Scene
        Dim Sc As New clsYW2Scene
        Dim Lines As String() = Block.Split(CChar(vbLf))
        For i As Integer = 0 To Lines.Length - 1
            Dim Pos As Integer = Lines(i).IndexOf("="c)
            If Pos < 0 Then Continue For
            Dim Value As String = Lines(i).Substring(Pos + 1).Trim()
            Try
                Select Case Lines(i).Substring(0, Pos).Trim().ToLowerInvariant()
                    Case "desc" : Sc.Desc = Value
                    Case "longdesc" : Sc.LongDesc = Value
                    Case "actor" : Sc.Actor = Value
                    Case "goal" : Sc.Goal = Value
                    Case "conflict" : Sc.Conflict = Value
                    Case "result" : Sc.Result = Value
                    Case "day" : Sc.Day_Renamed = CInt(Value)
                    Case "hour" : Sc.Hour_Renamed = CInt(Value)
                    Case "minute" : Sc.Minute_Renamed = CInt(Value)
                    Case "lastsdays" : Sc.LastsDays = CInt(Value)
                    Case "lastshours" : Sc.LastsHours = CInt(Value)
                    Case "lastsminutes" : Sc.LastsMinutes = CInt(Value)
                    Case "field1" : Sc.Field1 = CInt(Value)
                    Case "field2" : Sc.Field2 = CInt(Value)
                    Case "field3" : Sc.Field3 = CInt(Value)
                    Case "field4" : Sc.Field4 = CInt(Value)
                    Case "status" : Sc.Status = CInt(Value)
                    Case "content"
                        Sc.Content = String.Join(vbCrLf, {Lines(i).Substring(Pos + 1)}.Concat(Lines.Skip(i + 1)))
                        Exit For
                End Select
            Catch ex As Exception
                cLog.AddAction("Version-2 scene: field not read: " & Lines(i), MethodBase.GetCurrentMethod)
            End Try
        Next
        Return Sc
    End Function

End Class
