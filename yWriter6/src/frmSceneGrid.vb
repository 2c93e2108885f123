''' <summary>
''' Shows the project's scenes in a grid, one row per scene, in chapter order, with each row holding
''' its chapter's title. The constructor keeps the project, subscribes to four of its events and
''' fills the grid. Adding a scene or chapter, or saving a scene, rebuilds the whole grid through
''' FillList, which builds each row with SceneToRow. Closing the form detaches the same four
''' handlers, so the project stops calling into a closed form.
''' </summary>
Public Class frmSceneGrid

    Private cProject As yW5Lib.clsProject

    Sub New(ByRef ProjectClass As yW5Lib.clsProject)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        cProject = ProjectClass

        AddHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
        AddHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter
        AddHandler cProject.SavedScene, AddressOf cProject_SavedScene
        AddHandler cProject.SavedChar, AddressOf cProject_SavedChar

        FillList()

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

    End Sub

    Private Sub frmSceneGrid_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.yWriter5_Ico

    End Sub

    Private Sub frmSceneGrid_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' A closed grid no longer follows the project.
        RemoveHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
        RemoveHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter
        RemoveHandler cProject.SavedScene, AddressOf cProject_SavedScene
        RemoveHandler cProject.SavedChar, AddressOf cProject_SavedChar
    End Sub

    Private Sub FillList()
        On Error GoTo L0

        ' Clearing first makes every refresh a full rebuild, so repeated events never duplicate
        ' rows.
        DataGridView1.Rows.Clear()

        Dim iScene As Integer
        Dim Chapter As yW5Lib.clsChapter
        Dim Scene As yW5Lib.clsScene
        Dim SceneRow As DataGridViewRow

        For Each Chapter In cProject.Chapters

            ' Scene positions count from 1 within each chapter, and a chapter with no scenes adds
            ' no rows.
            For iScene = 1 To Chapter.SceneCount
                Scene = cProject.SceneByChID(Chapter.ID, iScene)
                SceneRow = SceneToRow(Scene)
                If Not (SceneRow Is Nothing) Then DataGridView1.Rows.Add(SceneRow)
            Next

        Next

        Exit Sub
' Any error is logged, then Resume Next carries on after the failing statement, so one bad scene
' does not stop the rest of the list.
L0:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Function SceneToRow(ByRef Scene As yW5Lib.clsScene) As DataGridViewRow
        ' Starting from Nothing means any exception below returns Nothing, and FillList then
        ' leaves that scene out.
        SceneToRow = Nothing
        Try

            Dim MyRow As DataGridViewRow = New DataGridViewRow
            Dim MyCell As DataGridViewTextBoxCell = New DataGridViewTextBoxCell

            Dim ChapterTitle As String = cProject.ChapterByID(Scene.BelongsToChID).Title
            MyCell.Value = ChapterTitle
            MyRow.Cells.Add(MyCell)

            SceneToRow = MyRow

        Catch ex As Exception

        End Try

    End Function

    Private Sub cProject_AddedNewChapter(ByVal ID As Integer)
        FillList()
    End Sub

    Private Sub cProject_AddedNewScene(ByVal ID As Integer)
        FillList()
    End Sub

    Private Sub cProject_SavedScene(ByVal ID As Integer)

        FillList()

    End Sub

    Private Sub cProject_SavedChar(ByVal ID As Integer)

        Exit Sub

        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub


End Class
