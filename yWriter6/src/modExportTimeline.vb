''' <summary>
''' Writes a Timeline.html table to the project folder with one column for each character the user
''' selects, then opens it. Each chapter from AllChaptersUsedNoInfoType gets a full-width title row.
''' Each of its scenes whose viewpoint character is selected gets a row with the scene's description
''' in that character's column, or the scene's title when the description is empty. Scenes whose
''' viewpoint isn't selected are left out. Errors are logged and execution resumes at the next
''' statement.
''' </summary>
Module modExportTimeline

    Public Sub ExportTimeline(ByVal cProject As yW5Lib.clsProject)

        ' Together with Resume Next in the handler, any failing statement is logged and skipped,
        ' so the export carries on past errors.
        On Error GoTo ErrHandler

        ' lstCharacters is a 1-based Visual Basic Collection holding the selected names in column
        ' order.
        Dim lstCharacters As Collection = New Collection, sFilename As String, swToFile As IO.StreamWriter
        Dim intClm As Integer, i As Integer
        Dim intIdx As Integer, y As Integer, x As Integer

        Dim cChapter As yW5Lib.clsChapter
        Dim cViewPoint As yW5Lib.clsCharacter, cScene As yW5Lib.clsScene
        Dim sViewPoint As String, lvItem As ListViewItem

        MsgBox("Select the character(s) you want to include in the timeline (Ctrl+click for multiple selection)")
        Dim frmCharacters As frmList = New frmList(cProject, eRecord.eCharacter)

        If frmCharacters.ShowDialog(False) <> DialogResult.OK Then Return
        If frmCharacters.ListItems.SelectedItems.Count = 0 Then
            SJVars.clsShared.cLang.TransMsgBox("No characters selected.")
            Return
        End If

        ' The column count, which equals lstCharacters.Count once the header loop has run.
        intClm = frmCharacters.ListItems.SelectedItems.Count
        sFilename = IO.Path.Combine(cProject.ProjectPath(), "Timeline.html")

        ' OpenOutputStream returns Nothing when the file can't be created, for example when
        ' another program holds it.
        swToFile = SJVars.clsShared.cFile.OpenOutputStream(sFilename)
        If swToFile Is Nothing Then
            SJVars.clsShared.cLang.TransMsgBox("Could not create output file. Already open in another program?")
            Return
        End If

        SJVars.clsShared.cSubs.BusyMouse()

        ' Write the top, then the script, then the bottom of the HTML file
        swToFile.Write("<HTML><HEAD>")
        swToFile.Write("<Title>" & cProject.Title & " by " & cProject.AuthorName & " (Exported " & Now & ")</title>")
        swToFile.WriteLine("</HEAD><BODY>")
        swToFile.WriteLine("<font size=+2><br /><center>")
        swToFile.WriteLine(cProject.Title & " by " & cProject.AuthorName)
        swToFile.WriteLine("</font></center>")
        swToFile.WriteLine("<br /><br />")
        swToFile.WriteLine("<table width=100% border=1 cellspacing=2 cellpadding=5>")

        ' Write the titles of each column
        swToFile.WriteLine("<TR>")
        ' Header cells and lstCharacters are filled in the same pass, so column N and item N name
        ' the same character.
        For Each lvItem In frmCharacters.ListItems.SelectedItems
            swToFile.WriteLine("<TD align=center><B>" & lvItem.Text & "</b></TD>")
            lstCharacters.Add(lvItem.Text)
        Next

        swToFile.WriteLine("</TR>")
        For Each cChapter In cProject.AllChaptersUsedNoInfoType
            swToFile.WriteLine("<TR><TD align=center colspan = " & lstCharacters.Count & "> " & cChapter.Title & "</TD></TR>")

            For y = 1 To cChapter.SceneCount
                cScene = cProject.SceneByChID(cChapter.ID, y)
                cViewPoint = cProject.CharByID(cScene.ViewPointID)
                intIdx = 0
                ' The viewpoint is matched by name against the selected names. The first match
                ' gives the column, and 0 means the scene is skipped.
                For i = 1 To lstCharacters.Count
                    sViewPoint = lstCharacters(i)
                    If cViewPoint.Title = sViewPoint Then
                        intIdx = i
                        Exit For
                    End If
                Next
                If intIdx > 0 Then
                    swToFile.WriteLine("<TR>")
                    ' Pads before and after so each row has intClm cells. For example, with three
                    ' columns and the viewpoint in column 2, it writes one blank cell, then the
                    ' scene cell, then one blank cell.
                    For x = 1 To intIdx - 1
                        swToFile.Write("<td>&nbsp;</td>")
                    Next x
                    If cProject.SceneByChID(cChapter.ID, y).DescText = "" Then
                        swToFile.Write("<td>" & cScene.Title & "</td>")
                    Else
                        swToFile.Write("<td>" & cScene.DescText & "</td>")
                    End If

                    For x = intIdx + 1 To intClm
                        swToFile.Write("<td>&nbsp;</td>")
                    Next x
                    swToFile.WriteLine("</TR>")
                End If
            Next
        Next

        ' Write the bottom of the HTML file
        swToFile.WriteLine("</BODY></HTML>")

        swToFile.Close()
        SJVars.clsShared.cFile.RunFile(sFilename)
        Lorbeto.cDelay.Delay(2)
        SJVars.clsShared.cSubs.NormalMouse()

        ' Stops normal flow from falling into the error handler.
        Exit Sub

ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub


End Module
