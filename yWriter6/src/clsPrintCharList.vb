' Prints every character in the project as a two-column layout: on the left a nested table of
' name, full name, bio, goals, notes and description, and on the right the character's image. A
' rule row follows each character. There is no picker or filter; the report is built and shown,
' and PrintProgress is raised. On error the fault is logged and execution resumes at the next
' statement.
Imports Lorbeto.clsReport
Imports Lorbeto.App
Imports BelroZa.XMLClasses
Imports yW5Lib.Enums
Imports yW5Lib.Bases
Imports yW5Lib.Classes
Imports yWriter6.modVariables
Imports SJVars.clsShared
Public Class clsPrintCharList

    Public Event PrintProgress(ProgressString As String)

    Public Sub PrintCharList(ByVal cProject As yW5Lib.clsProject)
        On Error GoTo ErrorHandler

        cSubs.BusyMouse()

        Dim cReport As New clsReport(cLog, cSettings, "Character List")

        cReport.AddTitle()
        cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
        cReport.AddBR(2)

        ' Border is set to 0 and the report's TableWidth is halved; CInt rounds half to even, so
        ' 800 becomes 400 and 801 (400.5) also becomes 400.
        cReport.SetTableBorder(0)
        cReport.OpenTable("")
        cReport.SetTableWidth(CInt(cReport.TableWidth / 2))

        Dim [cChar] As yW5Lib.clsCharacter
        For Each [cChar] In cProject.Chars
            cReport.OpenRow("")
            ' Each character fills one outer row made of a text cell and an image cell, and each
            ' cell holds its own nested table.
            cReport.OpenCell("maxwidth=70%")

            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow("")
            ' Field values are joined into the cell text as they stand, so an empty AKA still
            ' prints "(AKA: )".
            cReport.AddCell("Name: <b>" & [cChar].Title & "</b> (AKA: " & [cChar].AKA & ")", _
               cReport.Class_Header & " width=50%")
            cReport.AddCell("Full Name: <b>" & [cChar].FullName & "</b>", _
               cReport.Class_Header & " width=50%")
            cReport.CloseRow()
            cReport.OpenRow("")
            cReport.AddCell("Bio: " & [cChar].Bio, _
               cReport.Class_Header & " width=50%")
            cReport.AddCell("Goals: " & [cChar].Goals, _
               cReport.Class_Header & " width=50%")
            cReport.CloseRow()
            cReport.OpenRow("")
            cReport.AddCell("Notes: " & [cChar].Notes, _
               cReport.Class_Header & " width=50%")
            cReport.AddCell("Desc: " & [cChar].DescText, _
               cReport.Class_Header & " width=50%")
            cReport.CloseRow()
            cReport.CloseTable()

            cReport.CloseCell()
            cReport.OpenCell("maxwidth=30%")
            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow("")
            cReport.OpenCell("")
            cReport.AddImage(cProject.ImagesFolder, [cChar].ImageFile, False)
            cReport.CloseCell()
            cReport.CloseRow()
            cReport.CloseTable()
            cReport.CloseCell()

            cReport.CloseRow()

            ' A full-width row with a horizontal rule follows every character, the last one
            ' included.
            cReport.OpenRow("")
            cReport.OpenCell("colspan=2")
            cReport.AddText("<hr>", True)
            cReport.CloseCell()
            cReport.CloseRow()
        Next
        cReport.CloseTable()

        cReport.AddFooter(Lorbeto.App.Title)

        cReport.Show()
        RaiseEvent PrintProgress("Printing Complete")

        cSubs.NormalMouse()

        Exit Sub

ErrorHandler:
        cLog.AddAction(Err, GetCurrentMethod())
        Resume Next
    End Sub
End Class
