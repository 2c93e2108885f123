Option Strict Off
Option Explicit On

Imports yW5Lib
Imports SJVars.clsShared

''' <summary>
''' The kinds of record that frmList shows, in the order of its chooser.
''' </summary>
Public Enum eRecord
    ''' <summary>
    ''' Values run 0 to 3 in the same order as the cmbRecord entries, because the constructor writes
    ''' a Record straight into SelectedIndex and the change handler casts the index back; reordering
    ''' either side breaks the mapping.
    ''' </summary>
    eChapter
    eCharacter
    eLocation
    eItem
End Enum

''' <summary>
''' Lists the chapters, characters, locations or items of the project, each row's Tag holding the
''' record's ID. The caller picks records from ListItems.SelectedItems when Cancelled is False; New,
''' Edit and Delete change the project through the same modules that the main window uses.
''' </summary>
Friend Class frmList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts True and only cmdOK_Click clears it, so a close by any other path leaves it True.
    ''' </summary>
    Public Cancelled As Boolean = True

    Private cProject As clsProject
    Private Kind As eRecord

    ''' <summary>
    ''' The form keeps the caller's project object itself, so New, Edit and Delete change that
    ''' project directly.
    ''' </summary>
    Public Sub New(ByRef ProjectClass As clsProject, ByVal Record As eRecord)
        MyBase.New()
        InitializeComponent()
        ' Must come before SelectedIndex is set, because that assignment raises
        ' SelectedIndexChanged, which calls FillList and reads cProject.
        cProject = ProjectClass
        ' Selecting the kind fills the list.
        cmbRecord.SelectedIndex = Record
    End Sub

    ''' <summary>
    ''' ShowChooser shows the box that switches the list between chapters, characters, locations
    ''' and items.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal ShowChooser As Boolean) As DialogResult
        ' Set before the dialog opens; when hidden, the list stays on the kind given to the
        ' constructor.
        cmbRecord.Visible = ShowChooser
        Return ShowDialog()
    End Function

    ''' <summary>
    ''' Rebuilds the rows from the project for the current Kind; an exception is logged, and the
    ''' rows added before it stay.
    ''' </summary>
    Private Sub FillList()
        Try
            ' Cleared first, so the refill after New, Edit or Delete does not duplicate rows.
            ListItems.Items.Clear()
            Select Case Kind
                Case eRecord.eChapter
                    For Each cChapter As clsChapter In cProject.Chapters
                        AddRow(cChapter.ID, cChapter.Title, cChapter.DescText)
                    Next
                Case eRecord.eCharacter
                    For Each Character As clsCharacter In cProject.Chars
                        AddRow(Character.ID, Character.Title, Character.DescText)
                    Next
                Case eRecord.eLocation
                    For Each cLoc As clsLocation In cProject.Locations
                        AddRow(cLoc.ID, cLoc.Title, cLoc.DescText)
                    Next
                Case eRecord.eItem
                    For Each cItem As clsItem In cProject.Items
                        AddRow(cItem.ID, cItem.Title, cItem.DescText)
                    Next
            End Select
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub AddRow(ByVal ID As Integer, ByVal Title As String, ByVal Desc As String)
        Dim Row As ListViewItem = ListItems.Items.Add(Title)
        ' Line breaks become spaces so the description fits one row: "Tall." & vbCrLf & "Brave."
        ' shows as "Tall. Brave.".
        Row.SubItems.Add(Replace(Desc, vbCrLf, " "))
        ' The ID in Tag is what cmdEdit_Click and cmdDelete_Click read back.
        Row.Tag = ID
    End Sub

    Private Sub cmbRecord_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbRecord.SelectedIndexChanged
        Kind = CType(cmbRecord.SelectedIndex, eRecord)
        Me.Text = cmbRecord.Text
        FillList()
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNew.Click
        Select Case Kind
            Case eRecord.eChapter
                ' The new chapter is quick-saved before its editor opens.
                Dim NewID As Integer = cProject.AddNewChapter
                cProject.QuickSave()
                EditChapter(cProject, NewID, 0)
            Case eRecord.eCharacter
                AddNewChar(cProject)
            Case eRecord.eLocation
                AddNewLocation(cProject)
            Case eRecord.eItem
                AddNewItem(cProject)
        End Select
        ' Refilled so the new record appears.
        FillList()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEdit.Click, ListItems.DoubleClick
        ' Works on the focused row, not the selection; a double-click on the list also comes here.
        If ListItems.FocusedItem Is Nothing Then Exit Sub
        Dim ID As Integer = CInt(ListItems.FocusedItem.Tag)
        Select Case Kind
            Case eRecord.eChapter
                EditChapter(cProject, ID, 0)
            Case eRecord.eCharacter
                EditChar(cProject, ID, 0)
            Case eRecord.eLocation
                EditLocation(cProject, ID, 0)
            Case eRecord.eItem
                EditItem(cProject, ID, 0)
        End Select
        FillList()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        If ListItems.SelectedItems.Count = 0 Then Exit Sub
        ' One confirmation covers all the selected rows.
        If cLang.TransMsgBox("This will remove the selected entries from your project (chapters with their scenes). Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' Rows are not removed from the list during this loop; FillList rebuilds it afterwards.
        For Each Row As ListViewItem In ListItems.SelectedItems
            Select Case Kind
                Case eRecord.eChapter
                    cProject.RemoveChapterANDScenesByID(CInt(Row.Tag))
                Case eRecord.eCharacter
                    cProject.RemoveCharByID(CInt(Row.Tag))
                Case eRecord.eLocation
                    cProject.RemoveLocationByID(CInt(Row.Tag))
                Case eRecord.eItem
                    cProject.RemoveItemByID(CInt(Row.Tag))
            End Select
        Next
        ' Saved once after all removals, not once per row.
        cProject.QuickSave()
        FillList()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Cancelled = False
    End Sub

    Private Sub frmList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' A failure in font or translation setup is logged and the form still opens.
            cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))
            If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
