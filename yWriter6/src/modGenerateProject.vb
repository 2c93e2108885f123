' Adds chapters and scenes to a project from outline text. Each "[chapter]" marker starts a
' chapter; the text before that chapter's first "[scene]" is its title. Each "[scene]" block is
' split into a title and a description. The user may first clear the project or cancel. Text
' before the first "[chapter]" is ignored, and a placeholder character is created when the project
' has none.
Option Strict Off
Option Explicit On
Imports SJVars

Module modGenerateProject

    Public Function GenerateProject(ByRef cProject As yW5Lib.clsProject, OutlineText As String) As Boolean
        On Error GoTo L0
        Dim StrChapters() As String
        Dim StrScenes() As String
        Dim StrSceneBits() As String
        Dim ChapCount As Integer
        Dim SceneCount As Integer
        Dim boolCont As Boolean
        Dim Scene As yW5Lib.clsScene
        Dim Chapter As yW5Lib.clsChapter
        Dim Character As yW5Lib.clsCharacter
        Dim i As Integer
        Dim intAns As Integer

        If cProject.ChapterCount > 0 Then
            intAns = clsShared.cLang.TransMsgBox("Do you want to clear everything from the current project first? (If you say No the new chapters and scenes will be added to the end.)", MsgBoxStyle.YesNoCancel) 'Clear the existing project
            If intAns = MsgBoxResult.Yes Then
                ' Answering No to this warning skips the clearing, and the new material is
                ' appended after the existing chapters.
                boolCont = clsShared.cLang.TransMsgBox("WARNING! About to erase all data from this project. Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes
                If boolCont Then
                    cProject.Clear(True)
                End If
            ElseIf intAns = MsgBoxResult.Cancel Then
                ' Cancel returns before the busy cursor is set and changes nothing.
                GenerateProject = False
                Exit Function
            End If
        End If
        clsShared.cSubs.BusyMouse()
        StrChapters = Split(OutlineText, "[chapter]")


        If cProject.CharCount = 0 Then
            Character = New yW5Lib.clsCharacter
            Character.Title = "Character"
            cProject.AddChar(Character)
            Character = Nothing
        End If

        ' Index 0 is the text before the first "[chapter]" and is skipped.
        For ChapCount = 1 To UBound(StrChapters)
            StrScenes = Split(StrChapters(ChapCount), "[scene]")
            Chapter = New yW5Lib.clsChapter

            Chapter.Title = Trim(Replace(Replace(StrScenes(0), vbCr, ""), vbLf, ""))

            cProject.AddChapter(Chapter)

            For SceneCount = 1 To UBound(StrScenes)
                Scene = New yW5Lib.clsScene
                Scene.V6 = cProject.V6File

                ' The title ends at the first period when that comes before the first line break;
                ' otherwise the first line is the title. For example, "Hero wakes. She runs."
                ' gives title "Hero wakes" and description "She runs.". With "[scene]" on its own
                ' line, the break comes first, so the title is empty.
                If InStr(StrScenes(SceneCount), ".") <> 0 And (InStr(StrScenes(SceneCount), vbCrLf) = 0 Or InStr(StrScenes(SceneCount), ".") < InStr(StrScenes(SceneCount), vbCrLf)) Then
                    StrSceneBits = Split(StrScenes(SceneCount), ".", 2)
                Else
                    StrSceneBits = Split(StrScenes(SceneCount), vbCrLf, 2)

                End If

                ' A scene block with neither a period nor a line break has no description part and
                ' is not added.
                If UBound(StrSceneBits) > 0 Then
                    Scene.Title = Trim(Replace(Replace(StrSceneBits(0), vbCr, ""), vbLf, ""))
                    Scene.DescText = Trim(Replace(Replace(StrSceneBits(1), vbCr, ""), vbLf, ""))
                    Scene.SetViewpointByID(1)
                    cProject.AddSceneToProjectAndChapter(Scene, Chapter.ID)
                End If

            Next SceneCount

        Next ChapCount

        GenerateProject = True

        clsShared.cSubs.NormalMouse()

        Exit Function

L0:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        ' Each error is logged and execution resumes, so the function still returns True unless
        ' the error occurs after that assignment.
        Resume Next
    End Function


End Module
