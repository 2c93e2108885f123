' Keeps the project parts as a clsGenericBase collection and loads and saves them as a
' <PROJECTPARTS> XML block. Unlike the notes and locations collections, it hooks no events, so
' adding or removing a part only changes the collection and the part's AddedToProject flag.
Imports BelroZa.XMLClasses
Imports SJVars.clsShared

Public Class clsParts
    Inherits clsGenericBase(Of clsPart)

    Dim cXml As New clsXml

    Public Function PartByID(ByVal ID As Integer) As clsPart
        Return Me.ByID(ID)
    End Function
    Public Function PartByIndex(ByVal Index As Integer) As clsPart
        Return Me.ByIndex(Index)
    End Function
    Public Function AddPart(ByRef Part As clsPart) As Boolean
        If Me.Added(Part) Then
            Part.AddedToProject = True
            AddPart = True
        Else
            AddPart = False
        End If
    End Function
    Public Sub RemovePartByID(ByVal ID As Integer)
        If Me.IDUsed(ID) Then
            Me.RemoveByID(ID)
        Else
            cLog.AddAction("Tried to remove Part ID " & ID & " but it's not in the project.")
        End If
    End Sub
    ''' <summary>
    ''' There is no index check or logging here, so any exception from the base RemoveByIndex
    ''' reaches the caller.
    ''' </summary>
    Public Sub RemovePartByIndex(ByVal Index As Integer)
        Me.RemoveByIndex(Index)
    End Sub
    ''' <summary>
    ''' Clears first, then builds each part from a chunk containing &lt;PROJECTPART&gt;. It stops
    ''' with False at the first part that fails to parse, logging its 1-based chunk position, or at
    ''' the first part AddPart refuses. Parts added before that stay in the collection.
    ''' </summary>
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        CreateFromXML = True
        Try
            Me.Clear()
            Dim MyPartsArray(1) As String
            cXml.ExtractXMLArray(XMLData, "<PROJECTPARTS>", "</PROJECTPARTS>", "</PROJECTPART>", MyPartsArray)
            Dim Part As clsPart
            For l As Integer = 0 To MyPartsArray.Length - 1
                If InStr(1, MyPartsArray(l), "<PROJECTPART>", vbTextCompare) > 0 Then
                    Part = New clsPart
                    If Part.CreateFromXML((MyPartsArray(l))) = False Then
                        CreateFromXML = False
                        cLog.AddAction("Unable to read Part " & (l + 1) & " from project data.")
                        Exit Function
                    End If
                    ' The order from the chunk position is set only after a successful parse, so a
                    ' part with no order in the second chunk gets 2.
                    If Part.SortOrder = 0 Then Part.SortOrder = l + 1
                    If Me.AddPart(Part) = False Then
                        CreateFromXML = False
                        cLog.AddAction("Unable to add Part " & Part.Title & " to project.")
                        Exit Function
                    End If
                End If
            Next l
            MyPartsArray = Nothing
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            CreateFromXML = False
        End Try
    End Function
    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder) As Boolean
        WriteXML = True
        Try
            SBP.AppendLine(vbTab & "<PROJECTPARTS>")
            For Each Prt As clsPart In Me.colObjects
                SBP.AppendLine(Prt.DataAsXML)
            Next
            SBP.AppendLine(vbTab & "</PROJECTPARTS>")
        Catch ex As Exception
            WriteXML = False
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Uses the same pass-until-no-move sort on SortOrder as the notes version, with no renumbering
    ''' afterwards. A part that cannot be reinserted is re-added through AddPart, which sets
    ''' AddedToProject again, and the sort stops.
    ''' </summary>
    Public Sub Resort()
        Dim Change As Boolean
        Dim Part0, Part1 As clsPart

        Do
            Change = True
            For t As Integer = 1 To Me.Count - 1
                Part0 = Me.PartByIndex(t)
                Part1 = Me.PartByIndex(t + 1)
                If Part1.SortOrder < Part0.SortOrder Then
                    Change = False
                    Me.RemoveByID(Part1.ID)
                    If Not Me.Inserted(Part1, t) Then
                        Me.AddPart(Part1)
                        cLog.AddAction("Error while sorting Parts - could not put " & Part1.Title & " back.")
                        Exit Sub
                    End If
                End If
            Next t
        Loop Until Change = True
    End Sub
End Class
