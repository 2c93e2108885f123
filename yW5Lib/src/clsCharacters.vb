' Keeps the project's characters as a collection built on clsGenericBase, moving them to and from
' XML and keeping them in order. AddChar and the two remove methods attach and detach each
' character's Saved handler, so Char_Saved passes a member's save on as this collection's Saved
' event. UpdateFromXML parses a CHARACTERS block into clsCharacter objects and adds each one
' through AddChar, and CreateFromXML clears the collection first. WriteXML and SelectedCharsAsXML
' write the same block back out. Resort orders characters by SortOrder, and AlphaSortMajorMinor
' sorts them by Title, moves non-major characters behind major ones, then renumbers.
Imports SJVars
Imports System.Text
Imports BelroZa
Imports BelroZa.XMLClasses

Public Class clsCharacters
    Inherits clsGenericBase(Of clsCharacter)

    ''' <summary>
    ''' Parser that UpdateFromXML reuses to split a CHARACTERS block into one fragment per
    ''' character.
    ''' </summary>
    Private cXml As New clsXml
    ''' <summary>
    ''' Raised by Char_Saved with the ID of whichever attached character raised its own Saved.
    ''' </summary>
    Public Event Saved(ByVal ID As Integer)

    Public Function CharByID(ID As Integer) As clsCharacter
        CharByID = ByID(ID)
    End Function

    Public Function CharByIndex(Index As Integer) As clsCharacter
        CharByIndex = ByIndex(Index)
    End Function

    ''' <summary>
    ''' The Saved handler is attached and AddedToProject is set only when the base collection
    ''' accepts the character; if it is rejected, the character is left untouched and False is
    ''' returned.
    ''' </summary>
    Public Function AddChar(ByRef Character As clsCharacter) As Boolean

        If MyBase.Added(Character) Then
            AddHandler Character.Saved, AddressOf Char_Saved
            Character.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub RemoveCharByID(ID As Integer)

        ' The handler is detached before removal so the character no longer passes saves through
        ' this collection; an ID that is not in the project is only logged.
        If IDUsed(ID) Then
            RemoveHandler CharByID(ID).Saved, AddressOf Char_Saved
            RemoveByID(ID)
        Else
            clsShared.cLog.AddAction("Tried to remove character ID " & ID & " but it's not in the project.")
        End If
    End Sub

    Public Sub RemoveCharByIndex(Index As Integer)
        ' Any exception, such as an index out of range, is logged and swallowed, so the caller
        ' gets no sign of failure.
        Try
            RemoveHandler CharByIndex(Index).Saved, AddressOf Char_Saved
            RemoveByIndex(Index)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Output follows collection order, not the order of colIDS, and IDs not in the project are
    ''' skipped; on an exception the empty string is returned rather than a partial block.
    ''' </summary>
    Public Function SelectedCharsAsXML(colIDS As clsCollection(Of Integer)) As String
        Dim XMLString As String = ""
        Dim SBP As New StringBuilder

        Try
            SBP.AppendLine(vbTab & "<CHARACTERS>")

            For Each Character As clsCharacter In colObjects
                If colIDS.Contains(Character.ID) Then
                    SBP.AppendLine(Character.DataAsXML)
                End If
            Next

            SBP.AppendLine(vbTab & "</CHARACTERS>")
            XMLString = SBP.ToString()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        Return XMLString
    End Function

    ''' <summary>
    ''' Appends to the caller's builder; if an exception occurs part-way, the builder keeps whatever
    ''' was already appended and False is returned.
    ''' </summary>
    Public Function WriteXML(ByRef SBP As StringBuilder) As Boolean
        Try
            WriteXML = True
            SBP.AppendLine(vbTab & "<CHARACTERS>")

            Dim Character As clsCharacter
            For Each Character In colObjects
                SBP.AppendLine(Character.DataAsXML)
            Next

            SBP.AppendLine(vbTab & "</CHARACTERS>")
        Catch ex As Exception
            WriteXML = False
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Replaces the whole collection and loads as on project open, keeping IDs and raising no save
    ''' events.
    ''' </summary>
    Public Function CreateFromXML(XMLData As String) As Boolean
        Clear()
        CreateFromXML = UpdateFromXML(XMLData, False, False)
    End Function

    Public Function UpdateFromXML(XMLData As String, ResetID As Boolean, TriggerSaveEvent As Boolean) As Boolean

        Dim sXMLArray(1) As String
        Dim TempChar As clsCharacter
        Dim bAdded As Boolean

        UpdateFromXML = True

        Try
            ' sXMLArray is filled with fragments that end at a closing character tag; fragments
            ' without an opening Character tag, matched case-insensitively, are skipped below.
            cXml.ExtractXMLArray(XMLData, "<CHARACTERS>", "</CHARACTERS>", "</CHARACTER>", sXMLArray)

            For i = 0 To sXMLArray.Length - 1
                If InStr(1, sXMLArray(i), "<Character>", CompareMethod.Text) > 0 Then

                    TempChar = New clsCharacter
                    TempChar.CreateFromXML(sXMLArray(i))
                    ' A SortOrder of 0 falls back to the fragment's array position plus one, so
                    ' the third fragment gets 3.
                    If TempChar.SortOrder = 0 Then TempChar.SortOrder = i + 1
                    ' ResetID clears the ID and overrides any SortOrder to place the character
                    ' after those already present; with 5 characters it gets 6.
                    If ResetID Then
                        TempChar.ID = 0
                        TempChar.SortOrder = Count + 1
                    End If

                    ' The loop stops at the first character that cannot be added and returns
                    ' False; characters added before it stay in the collection.
                    bAdded = AddChar(TempChar)
                    If Not bAdded Then
                        clsShared.cLog.AddAction("Unable to add character " & TempChar.Title & " to project.")
                        UpdateFromXML = False
                        Exit For
                    End If

                    ' Trigger a save event to create the thing in the database
                    ' We don't want to do this if we are reading from a file on project open for example
                    If TriggerSaveEvent Then TempChar.TriggerSaveEvent()

                End If
            Next i

            sXMLArray = Nothing

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            UpdateFromXML = False
        End Try

    End Function

    ''' <summary>
    ''' Repeats passes over positions 1 to Count until a pass moves nothing: when a character's
    ''' SortOrder is lower than its predecessor's, it is removed and handed to Inserted at index i.
    ''' For orders 3,1,2 the first pass gives 1,3,2 and then 1,2,3, and a second pass confirms the
    ''' order. Zero or one character returns True without renumbering.
    ''' </summary>
    Public Function Resort() As Boolean
        If Count <= 1 Then
            Return True
        End If

        Try
            Dim bRetry As Boolean
            Dim i As Integer
            Dim iChar As clsCharacter
            Dim iNextChar As clsCharacter

            Do
                ' bRetry stays True only for a pass that made no move, and that is what ends the
                ' loop.
                bRetry = True
                For i = 1 To Count - 1
                    iChar = ByIndex(i)
                    iNextChar = ByIndex(i + 1)

                    ' Next character has an order less than current
                    If iNextChar.SortOrder < iChar.SortOrder Then
                        bRetry = False
                        RemoveByID(iNextChar.ID)
                        ' If re-insertion fails, the character is appended back through the base
                        ' Added so it is not lost, and the sort stops with False.
                        If Not Inserted(iNextChar, i) Then
                            MyBase.Added(iNextChar)
                            clsShared.cLog.AddAction("Error while sorting characters - could not put " & iNextChar.Title & " back.")
                            Return False
                        End If
                    End If

                Next i
            Loop Until bRetry = True

            ' Renumbers SortOrder from 1 to Count in the new order, removing gaps and duplicates;
            ' 2,5,5 becomes 1,2,3.
            Dim ThisNewSortOrder As Integer
            ThisNewSortOrder = 0
            For Each iChar In colObjects
                ThisNewSortOrder += 1
                iChar.SortOrder = ThisNewSortOrder
            Next

            Return True
        Catch ex As Exception
            ' After logging, the function falls through and returns False.
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Private Sub Char_Saved(ByVal ID As Integer)
        RaiseEvent Saved(ID)
    End Sub

    ''' <summary>
    ''' Sorts alphabetically, then adds Count+1 to every non-major SortOrder so that all minor
    ''' characters rank after all major ones while keeping their alphabetical order; Resort then
    ''' settles and renumbers them. For four characters numbered 1 to 4 with minors at 2 and 4, the
    ''' orders become 1,7,3,9, so the majors come first, then the minors. Resort's result is
    ''' ignored.
    ''' </summary>
    Public Function AlphaSortMajorMinor() As Boolean
        AlphaSortMajorMinor = False
        If Count <= 1 Then
            Return True
        End If

        Try
            If AlphaSortHidden() Then
                ' Put all minor ones at the end
                Dim iHeightAdd As Integer = Count + 1
                For i = 1 To Count
                    If Not ByIndex(i).Major Then ByIndex(i).SortOrder += iHeightAdd
                Next
                Resort()                ' Resort to get them in the right order
                Return True
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Uses the same pass-and-reinsert loop as Resort but compares Title with the String &lt;
    ''' operator, so the ordering follows the Option Compare setting in effect. It ends by
    ''' renumbering SortOrder from 1 to Count.
    ''' </summary>
    Private Function AlphaSortHidden() As Boolean

        Try
            Dim bRetry As Boolean
            Dim i As Integer
            Dim iChar As clsCharacter
            Dim iNextChar As clsCharacter

            Do
                bRetry = True
                For i = 1 To Count - 1
                    iChar = ByIndex(i)
                    iNextChar = ByIndex(i + 1)

                    ' Next Character is less than current
                    If iNextChar.Title < iChar.Title Then
                        bRetry = False
                        RemoveByID(iNextChar.ID)
                        If Not Inserted(iNextChar, i) Then
                            MyBase.Added(iNextChar)
                            clsShared.cLog.AddAction("Error while sorting characters - could not put " & iNextChar.Title & " back.")
                            Return False
                        End If
                    End If

                Next i

            Loop Until bRetry = True

            Dim ThisNewSortOrder As Integer
            ThisNewSortOrder = 0
            For Each iChar In colObjects
                ThisNewSortOrder += 1
                iChar.SortOrder = ThisNewSortOrder
            Next

            Return True

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' Returns colObjects itself, so adding or removing through it skips the handler wiring done by
    ''' AddChar and the remove methods.
    ''' </summary>
    Public ReadOnly Property colChars As clsCollection(Of clsCharacter)
        Get
            Return colObjects
        End Get
    End Property

End Class
