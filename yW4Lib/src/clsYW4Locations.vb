' Keeps the project's locations in the generic base collection and builds them from the LOCATIONS
' block of a project file. ImportYW4 splits that block into one fragment per location and lets
' each location parse itself. It then adds each one through AddLocation, which flags the location
' as part of the project.
Imports SJVars

Public Class clsYW4Locations
    Inherits clsGenericYW4Base(Of clsYW4Location)

    Private cHtml = New BelroZa.XMLClasses.clsXml

    Public Function LocationByID(ByVal ID As Integer) As clsYW4Location
        Return MyBase.Item(ID)
    End Function

    Public Function LocationByIndex(ByVal Index As Integer) As clsYW4Location
        Return MyBase.ByIndex(Index)
    End Function

    Public Function AddLocation(ByRef Location As clsYW4Location) As Boolean
        If Added(Location) Then
            AddLocation = True
            Location.AddedToProject = True
        Else
            Return False
        End If
    End Function

    Public Function ImportYW4(ByVal XMLData As String) As Boolean
        On Error GoTo SubErr

        ImportYW4 = True

        Clear()

        Dim sData(1) As String
        Dim i As Integer

        cHtml.ExtractXMLArray(XMLData, "<LOCATIONS>", "</LOCATIONS>", "</LOCATION>", sData)

        Dim objLocation As clsYW4Location
        For i = 0 To UBound(sData)
            If InStr(1, sData(i), "<Location>", vbTextCompare) > 0 Then
                objLocation = New clsYW4Location
                objLocation.ImportYW4(sData(i))
                ' Location.ImportYW4 reads no sort order, so each location gets its array position
                ' plus one: the fragment at index 0 gets 1. Fragments without a Location tag are
                ' skipped but still use up a position.
                If objLocation.SortOrder = 0 Then objLocation.SortOrder = i + 1
                ' A rejected add logs and returns False at once; locations added before it stay in
                ' the collection.
                If Not AddLocation(objLocation) Then
                    clsShared.cLog.AddAction("Unable to add location " & objLocation.Title & " to project.", "", "")
                    Return False
                End If
            End If
        Next

        Erase sData
        XMLData = ""

        Exit Function
SubErr:
        ImportYW4 = False
    End Function
End Class
