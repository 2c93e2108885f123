''' <summary>
''' Fills a ListView handed in by the caller with characters, locations or items from a project,
''' taken either from the whole project or from one scene. Each fill method first clears the list
''' and points its small image list at this form's ImageList2. It then adds one row per entry, using
''' the entry's ID as both the item key and the Tag. The list's column count decides whether a
''' full-name subitem (two or more columns) and an AKA subitem (three or more) are added. Scene
''' fills also record the scene ID in the list's Tag. Errors are logged through the shared log
''' rather than raised, so a failure midway leaves the rows already added in place.
''' </summary>
Friend Class frmFillList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists all characters in two passes: pass 1 adds major characters and pass 2 adds the others,
    ''' so major ones always come first. For example, with project order A (minor), B (major) and
    ''' MajorOnly False, the rows read B, A.
    ''' </summary>
    Public Sub FillAllCharList(ByRef cProject As yW5Lib.clsProject, ByRef aList As ListView, MajorOnly As Boolean)

        Dim aItem As ListViewItem
        Dim I, J, MaxOn As Integer

        ' MaxOn is the number of passes, so MajorOnly simply stops before the minor-character
        ' pass.
        If MajorOnly Then
            MaxOn = 1
        Else
            MaxOn = 2
        End If

        aList.Items.Clear()

        ' With one column only the title shows. Two columns add the full name, and three or more
        ' add the AKA as well, keeping subitems aligned with column positions.
        Dim bShowFullName As Boolean = False
        If aList.Columns.Count > 1 Then
            bShowFullName = True
        End If
        Dim bShowAKA As Boolean = False
        If aList.Columns.Count > 2 Then
            bShowAKA = True
        End If

        ' The ImageKey values set below ("viewpoint", "character") are looked up in this image
        ' list.
        aList.SmallImageList = ImageList2

        I = 0
        Try
            For J = 1 To MaxOn
                For Each cCharacter As yW5Lib.clsCharacter In cProject.Chars

                    ' VB's And binds tighter than Or, so this reads (J=1 And Major) Or (J=2 And
                    ' Not Major), picking one group per pass.
                    If J = 1 And cCharacter.Major Or J = 2 And Not cCharacter.Major Then
                        'The String IDs for later checking
                        aItem = aList.Items.Add(CStr(cCharacter.ID), cCharacter.Title, "")
                        aItem.Tag = CStr(cCharacter.ID)
                        If bShowFullName Then aItem.SubItems.Add(cCharacter.FullName)

                        If bShowAKA Then
                            ' A failure reading AKA is swallowed, leaving that row without its
                            ' third subitem while the fill continues.
                            Try
                                aItem.SubItems.Add(cCharacter.AKA)
                            Catch e As Exception

                            End Try

                        End If

                        ' Here the icon follows the Major flag, unlike FillCharInScene, where it
                        ' follows slot position.
                        If cCharacter.Major Then
                            aItem.ImageKey = "viewpoint"
                        Else
                            aItem.ImageKey = "character"
                        End If

                        I = I + 1
                    End If
                Next cCharacter
            Next J

            If aList.Items.Count > 0 Then
                ' Makes sure the first row does not start out selected after filling.
                aList.Items.Item(0).Selected = False
            End If
        Catch e As Exception
            ' Any other failure ends the fill and is recorded with the current method's name. Rows
            ' added before it remain.
            SJVars.clsShared.cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ''' <summary>
    ''' Lists a scene's characters in the scene's own slot order, 1 to CharCount. Slots holding ID 0
    ''' and characters titled "N/A" are skipped, and MajorOnly further drops non-major characters.
    ''' </summary>
    Public Sub FillCharInScene(ByRef cProject As yW5Lib.clsProject, ByRef aList As ListView, ScID As Integer, MajorOnly As Boolean)
        '********************************************************
        'Purpose: Fill the character list with
        '********************************************************

        Dim I, SceneCharID As Integer
        Dim aItem As ListViewItem
        Dim cCharacter As yW5Lib.clsCharacter

        Dim bShowFullName As Boolean = False
        If aList.Columns.Count > 1 Then
            bShowFullName = True
        End If
        Dim bShowAKA As Boolean = False
        If aList.Columns.Count > 2 Then
            bShowAKA = True
        End If

        aList.Items.Clear()
        ' Stores the scene ID on the list so later handlers can tell which scene it shows.
        aList.Tag = CStr(ScID)
        aList.SmallImageList = ImageList2

        Try

            With cProject.SceneByID(ScID)
                For I = 1 To .CharCount

                    SceneCharID = .CharID(I)
                    If SceneCharID <> 0 Then


                        ' The slot ID is resolved to the character through the project. Title,
                        ' full name and AKA all come from that object.
                        cCharacter = cProject.CharByID(SceneCharID)
                        If cCharacter.Title <> "N/A" Then
                            If Not MajorOnly Or (MajorOnly And cCharacter.Major) Then

                                aItem = aList.Items.Add(CStr(SceneCharID), cCharacter.Title, "")
                                aItem.Tag = CStr(SceneCharID)
                                If bShowFullName Then aItem.SubItems.Add(cCharacter.FullName)

                                If bShowAKA Then
                                    Try
                                        aItem.SubItems.Add(cCharacter.AKA)
                                    Catch e As Exception

                                    End Try

                                End If

                                ' Only slot 1 gets the viewpoint icon, whatever its Major flag. If
                                ' slot 1 was skipped (ID 0, "N/A", or minor under MajorOnly), no
                                ' row shows the viewpoint icon.
                                If I = 1 Then
                                    aItem.ImageKey = "viewpoint"
                                Else
                                    aItem.ImageKey = "character"
                                End If
                            End If
                        End If
                    End If
                Next I
            End With
            If aList.Items.Count > 0 Then
                aList.Items.Item(0).Selected = False
            End If
        Catch e As Exception
            SJVars.clsShared.cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ''' <summary>
    ''' Lists every location slot of the scene in order, without filtering, each with the "location"
    ''' icon passed directly to Add.
    ''' </summary>
    Public Sub FillLocationsInScene(
            ByRef cProject As yW5Lib.clsProject,
            ByRef aList As ListView,
            ScID As Integer)
        Dim I As Integer
        Dim aItem As ListViewItem
        Dim cScene As yW5Lib.clsScene

        Dim bShowFullName As Boolean = False
        If aList.Columns.Count > 1 Then
            bShowFullName = True
        End If
        Dim bShowAKA As Boolean = False
        If aList.Columns.Count > 2 Then
            bShowAKA = True
        End If

        aList.Items.Clear()
        aList.Tag = CStr(ScID)
        aList.SmallImageList = ImageList2
        ' This lookup sits outside the Try, so a failure here is not logged by this method but
        ' propagates to the caller.
        cScene = cProject.SceneByID(ScID)

        Try
            With cScene
                For I = 1 To .LocationCount
                    ' The scene's location ID string becomes the row key, and later the Tag,
                    ' matching how FillAllLocations keys its rows.
                    Dim SceneLocationID As String = cProject.SceneByID(ScID).LocationID(I)
                    Dim cLocation As yW5Lib.clsLocation = cProject.LocationByID(cScene.LocationID(I))
                    aItem = aList.Items.Add(SceneLocationID, cLocation.Title, "location")
                    ' Locations have no full name. An empty subitem keeps the AKA in the third
                    ' column.
                    If bShowFullName Then aItem.SubItems.Add("")

                    If bShowAKA Then
                        Try
                            aItem.SubItems.Add(cLocation.AKA)
                        Catch e As Exception

                        End Try
                    End If
                    aItem.Tag = SceneLocationID
                Next I
            End With
        Catch e As Exception
            SJVars.clsShared.cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub


    ''' <summary>
    ''' Same pattern as FillLocationsInScene, for the scene's item slots, with the "item" icon.
    ''' </summary>
    Public Sub FillItemsInScene(
            ByRef cProject As yW5Lib.clsProject,
            ByRef aList As ListView,
            ScID As Integer)

        Dim I As Integer
        Dim aItem As ListViewItem
        Dim cItem As yW5Lib.clsItem
        Dim SceneItemID As String

        Dim bShowFullName As Boolean = False
        If aList.Columns.Count > 1 Then
            bShowFullName = True
        End If
        Dim bShowAKA As Boolean = False
        If aList.Columns.Count > 2 Then
            bShowAKA = True
        End If

        aList.Items.Clear()
        aList.Tag = CStr(ScID)
        aList.SmallImageList = ImageList2

        Try
            With cProject.SceneByID(ScID)
                For I = 1 To .ItemCount
                    ' SceneByID is looked up again here and on the next line instead of reusing
                    ' the With target. It must return the same scene for the key and title to
                    ' match.
                    SceneItemID = cProject.SceneByID(ScID).ItemID(I)
                    cItem = cProject.ItemByID(cProject.SceneByID(ScID).ItemID(I))
                    aItem = aList.Items.Add(SceneItemID, cItem.Title, "item")

                    ' Empty placeholder so the AKA lands in the third column.
                    If bShowFullName Then aItem.SubItems.Add("")

                    If bShowAKA Then
                        Try
                            aItem.SubItems.Add(cItem.AKA)
                        Catch e As Exception

                        End Try
                    End If
                    aItem.Tag = SceneItemID
                Next I
            End With
        Catch e As Exception
            SJVars.clsShared.cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub


    ''' <summary>
    ''' Lists every location in the project's collection order, keyed and tagged by ID.
    ''' </summary>
    Public Sub FillAllLocations(ByRef cProject As yW5Lib.clsProject, ByRef aList As ListView)
        Dim aItem As ListViewItem

        Dim bShowFullName As Boolean = False
        If aList.Columns.Count > 1 Then
            bShowFullName = True
        End If
        Dim bShowAKA As Boolean = False
        If aList.Columns.Count > 2 Then
            bShowAKA = True
        End If

        aList.Items.Clear()
        aList.SmallImageList = ImageList2
        Try
            For Each cLocation As yW5Lib.clsLocation In cProject.Locations

                aItem = aList.Items.Add(CStr(cLocation.ID), cLocation.Title, "location")
                ' Keeps the AKA aligned under the third column, since locations have no full name.
                If bShowFullName Then aItem.SubItems.Add("")

                If bShowAKA Then
                    Try
                        aItem.SubItems.Add(cLocation.AKA)
                    Catch e As Exception

                    End Try

                End If
                aItem.Tag = CStr(cLocation.ID)

            Next cLocation

            If aList.Items.Count > 0 Then
                aList.Items.Item(0).Selected = False
            End If
        Catch e As Exception
            SJVars.clsShared.cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub


    ''' <summary>
    ''' Lists every item in the project's collection order, keyed and tagged by ID.
    ''' </summary>
    Public Sub FillAllItems(ByRef cProject As yW5Lib.clsProject, ByRef aList As ListView)
        Dim aItem As ListViewItem

        Dim bShowFullName As Boolean = False
        If aList.Columns.Count > 1 Then
            bShowFullName = True
        End If
        Dim bShowAKA As Boolean = False
        If aList.Columns.Count > 2 Then
            bShowAKA = True
        End If


        aList.Items.Clear()
        aList.SmallImageList = ImageList2

        Try
            For Each cItem As yW5Lib.clsItem In cProject.Items
                aItem = aList.Items.Add(CStr(cItem.ID), cItem.Title, "item")
                ' Placeholder subitem so the AKA stays in the third column.
                If bShowFullName Then aItem.SubItems.Add("")

                If bShowAKA Then
                    Try
                        aItem.SubItems.Add(cItem.AKA)
                    Catch e As Exception

                    End Try

                End If

                aItem.Tag = CStr(cItem.ID)
            Next cItem

            ' Clears any selection on the first row once all items are in.
            If aList.Items.Count > 0 Then
                aList.Items.Item(0).Selected = False
            End If
        Catch e As Exception
            SJVars.clsShared.cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

End Class
