' Keeps the project's locations as a clsGenericBase collection, reads and writes them as a
' <LOCATIONS> XML block, and keeps them ordered by SortOrder or by title. AddLocation hooks each
' location it accepts to Location_Saved, which re-raises that location's Saved event as this
' collection's Saved event. The ID and index removers unhook a location before removing it, so
' removed locations no longer report saves here. CreateFromXML clears the collection and then
' loads through UpdateFromXML, which a caller can also use to merge locations into those already
' held.
Imports System.Text
Imports BelroZa.XMLClasses
Imports SJVars.clsShared

Public Class clsLocations
    Inherits clsGenericBase(Of clsLocation)

    Dim cXml As New clsXml
    ''' <summary>
    ''' Raised with the ID of any hooked location whose own Saved event fires.
    ''' </summary>
    Public Event Saved(ByVal ID As Integer)
    Public Function LocationByID(ByVal ID As Integer) As clsLocation
        Return Me.ByID(ID)
    End Function
    Public Function LocationByIndex(ByVal Index As Integer) As clsLocation
        Return Me.ByIndex(Index)
    End Function
    ''' <summary>
    ''' When the base Added call refuses the location, it returns False and leaves the location
    ''' unhooked with its AddedToProject flag untouched.
    ''' </summary>
    Public Function AddLocation(ByRef Location As clsLocation) As Boolean
        If Me.Added(Location) Then
            AddHandler Location.Saved, AddressOf Location_Saved
            AddLocation = True
            Location.AddedToProject = True
        Else
            AddLocation = False
        End If
    End Function
    Public Sub RemoveLocationByID(ByVal ID As Integer)
        If Me.IDUsed(ID) Then
            ' Unhooks before removing, so the removed location stops relaying saves through this
            ' collection.
            RemoveHandler LocationByID(ID).Saved, AddressOf Location_Saved
            Me.RemoveByID(ID)
        Else
            cLog.AddAction("Tried to remove location ID " & ID & " but it's not in the project.")
        End If
    End Sub
    Public Sub RemoveLocationByIndex(ByVal Index As Integer)
        ' A bad index makes the lookup throw, and the exception is only logged, so nothing is
        ' removed.
        Try
            RemoveHandler Me.LocationByIndex(Index).Saved, AddressOf Location_Saved
            Me.RemoveByIndex(Index)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a standalone &lt;LOCATIONS&gt; block holding only the locations whose IDs are in
    ''' colIDS, in collection order rather than colIDS order. Any exception, such as one from a
    ''' Nothing colIDS, is logged and an empty string is returned.
    ''' </summary>
    Public Function SelectedLocationsAsXML(ByVal colIDS As clsCollection(Of Integer)) As String
        SelectedLocationsAsXML = ""
        Dim SB As New StringBuilder
        Try
            SB.AppendLine(vbTab & "<LOCATIONS>")
            For Each Location As clsLocation In Me.colObjects
                If colIDS.Contains(Location.ID) Then SB.AppendLine(Location.DataAsXML)
            Next
            SB.AppendLine(vbTab & "</LOCATIONS>")
            SelectedLocationsAsXML = SB.ToString
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Appends to the caller's builder. If an exception interrupts it, the text already appended
    ''' stays in SBP and False is returned.
    ''' </summary>
    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder) As Boolean
        WriteXML = True
        Try
            SBP.AppendLine(vbTab & "<LOCATIONS>")
            For Each Loc As clsLocation In Me.colObjects
                SBP.AppendLine(Loc.DataAsXML)
            Next
            SBP.AppendLine(vbTab & "</LOCATIONS>")
        Catch ex As Exception
            WriteXML = False
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Me.Clear()
        CreateFromXML = UpdateFromXML(XMLData, False, False)
    End Function
    ''' <summary>
    ''' With ResetID, each location gets ID 0 and SortOrder Count + 1 before it is added, so merged
    ''' items go after those already present, whatever order the XML held.
    ''' </summary>
    Public Function UpdateFromXML(ByVal XMLData As String, ByVal ResetID As Boolean, ByVal TriggerSaveEvent As Boolean) As Boolean
        UpdateFromXML = True
        Try
            Dim MyLocationsArray(1) As String
            cXml.ExtractXMLArray(XMLData, "<LOCATIONS>", "</LOCATIONS>", "</LOCATION>", MyLocationsArray)
            Dim Location As clsLocation
            For l As Integer = 0 To MyLocationsArray.Length - 1
                ' Only chunks containing <LOCATION>, matched case-insensitively, become locations.
                ' A location whose XML gives no order takes its 1-based chunk position, so the
                ' third chunk gets 3.
                If InStr(1, MyLocationsArray(l), "<LOCATION>", vbTextCompare) > 0 Then
                    Location = New clsLocation
                    Location.CreateFromXML((MyLocationsArray(l)))
                    If Location.SortOrder = 0 Then Location.SortOrder = l + 1
                    If ResetID = True Then
                        Location.ID = 0
                        Location.SortOrder = Me.Count + 1
                    End If
                    ' Loading stops at the first location that cannot be added, and the ones added
                    ' before it stay in the collection.
                    If AddLocation(Location) = False Then
                        cLog.AddAction("Unable to add location " & Location.Title & " to project.")
                        UpdateFromXML = False
                        Exit Function
                    End If
                    ' Runs after AddLocation has hooked Location_Saved for this location.
                    If TriggerSaveEvent = True Then Location.TriggerSaveEvent()
                End If
            Next l
            MyLocationsArray = Nothing
            XMLData = ""
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            UpdateFromXML = False
        End Try
    End Function
    ''' <summary>
    ''' Sorts by title with VB's string &lt; operator, so the result follows the Option Compare
    ''' setting, then renumbers SortOrder from 1 to Count. It returns False if a location cannot be
    ''' reinserted, after re-adding it with Added and before any renumbering.
    ''' </summary>
    Public Function AlphaSort() As Boolean
        AlphaSort = False
        Try
            Dim Change As Boolean
            Dim t As Integer
            Dim Loc, Loc1 As clsLocation
            ' Each pass moves a location one place ahead when its title is smaller than the one
            ' before it, and any move clears Change. For example, titles C, A, B become A, C, B
            ' and then A, B, C within one pass, and a second pass with no move ends the loop.
            Do
                Change = True
                ' Indexes run from 1 to Count here. A collection with fewer than two locations
                ' skips the loop and leaves Change True.
                For t = 1 To Me.Count - 1
                    Loc = Me.ByIndex(t)
                    Loc1 = Me.ByIndex(t + 1)
                    If Loc1.Title < Loc.Title Then
                        Change = False
                        Me.RemoveByID(Loc1.ID)
                        If Not Me.Inserted(Loc1, t) Then
                            Me.Added(Loc1)
                            cLog.AddAction("Error while sorting Locs - could not put " & Loc1.Title & " back.")
                            Exit Function
                        End If
                    End If
                Next t
            Loop Until Change = True
            ' Renumbering happens only after a full sort, so SortOrder then matches position with
            ' no gaps.
            t = 0 : For Each Loc In Me.colObjects : t += 1 : Loc.SortOrder = t : Next
            AlphaSort = True
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Uses the same pass-until-no-move sort as AlphaSort, but on SortOrder. Equal orders are never
    ''' swapped, so ties keep their current order. Afterwards SortOrder is rewritten from 1 to
    ''' Count, so orders 5, 2, 9 end as 2, 1, 3 on those same items.
    ''' </summary>
    Public Sub Resort()
        Dim Change As Boolean
        Dim t As Integer
        Dim Loc, Loc1 As clsLocation
        Do
            Change = True
            For t = 1 To Me.Count - 1
                Loc = Me.ByIndex(t)
                Loc1 = Me.ByIndex(t + 1)
                If Loc1.SortOrder < Loc.SortOrder Then
                    Change = False
                    Me.RemoveByID(Loc1.ID)
                    If Not Me.Inserted(Loc1, t) Then
                        Me.Added(Loc1)
                        cLog.AddAction("Error while sorting Locations - could not put " & Loc1.Title & " back.")
                        Exit Sub
                    End If
                End If
            Next t
        Loop Until Change = True
        t = 0 : For Each Loc In Me.colObjects : t += 1 : Loc.SortOrder = t : Next
    End Sub
    Private Sub Location_Saved(ByVal ID As Integer)
        RaiseEvent Saved(ID)
    End Sub
End Class
