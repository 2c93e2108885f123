' Lets the user build named chapter selections for export by dragging chapters between an export
' list and an exclude list, then save, load or delete them as custom exports on the project. The
' chapter IDs to export live in colExpIDs: drops add to it or remove from it, and FillLists
' redraws both ListViews from it. Picking a saved export reloads its name, filename, chapters and
' exporter choice. The project passed to the constructor must be set before Load runs, since Load
' reads its chapters.
Imports BelroZa

Public Class frmPresets

    Dim cProject As yW5Lib.clsProject

#Region "Selection change"

    ''' <summary>
    ''' Starts True so selection events raised before the first FillCombo are ignored; FillCombo
    ''' sets it back to True while it refills the combo.
    ''' </summary>
    Private SuppressUpdate As Boolean = True
    ''' <summary>
    ''' Holds the chapter IDs currently chosen for export, keyed by the ID's string form; FillLists
    ''' reads it to decide which list each chapter goes in.
    ''' </summary>
    Private colExpIDs As New XMLClasses.clsCollection(Of Integer)
    ''' <summary>
    ''' Mirrors cmbExporters.Text so the chosen exporter can be read from outside the form.
    ''' </summary>
    Public ExporterName As String = ""

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If txtExportName.Text.Length = 0 Then
            MsgBox("Please set the export name first")
            Exit Sub
        End If
        Dim recipeExporter = ""
        ' The exporter name is stored only when the MOBI/EPUB option is ticked; otherwise an empty
        ' string is saved.
        If chkShowMobiEpubSelect.Checked = True Then
            recipeExporter = cmbExporters.Text
        End If
        cProject.StoreCustomExport(txtExportName.Text, colExpIDs, txtExportFilename.Text, recipeExporter, chkExportMobiFormat.Checked, chkExportEpubFormat.Checked)
        ' Refreshes the saved titles so the new or replaced export shows at once.
        FillCombo()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If txtExportName.Text.Length = 0 Then
            MsgBox("Please set the export name first")
            Exit Sub
        End If
        cProject.DeleteCustomExport(txtExportName.Text)
        FillCombo()
    End Sub

    Private Sub cmbSaved_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFilterList.SelectedIndexChanged
        If SuppressUpdate Then Exit Sub
        ' Only a positive ID counts as a saved export with this title; any other value leaves the
        ' form unchanged.
        Dim ID As Integer = cProject.cExports.IDByTitle(cmbFilterList.SelectedItem.ToString())
        If ID > 0 Then
            Dim cEx As yW5Lib.clsExport = cProject.cExports(ID)
            txtExportName.Text = cEx.Title
            txtExportFilename.Text = cEx.Filename
            ' Cleared first so the loaded export replaces the current selection instead of merging
            ' with it.
            colExpIDs.Clear()
            For Each C As String In cEx.AKAArray
                ' Blank entries from AKAArray are skipped so they are not turned into IDs.
                If C.Length > 0 Then
                    colExpIDs.Add(CInt(C), C, Nothing, Nothing)
                End If
            Next
            FillLists()

            'fill the MOBIEPUB Recipe
            Dim cmExporter As String = cEx.ImageFile
            ' The saved export's ImageFile value is used as the exporter name to select in
            ' cmbExporters.
            clsEpub.SetExporterIndex(cmExporter, cmbExporters)

        End If
    End Sub

    Private Sub lstExport_DragDrop(sender As Object, e As DragEventArgs) Handles lstExport.DragDrop
        If e.Effect = DragDropEffects.Move Then
            ' The payload is the tab-separated ID string from StartDrag, e.g. "3\t7\t", which
            ' splits into "3", "7" and a trailing "" that the length check skips.
            Dim chapString() As String = Split(e.Data.GetData(DataFormats.Text), vbTab)
            Dim ChapID As Integer
            For Each Chap As String In chapString
                If Chap.Length > 0 Then
                    If Not Integer.TryParse(Chap, ChapID) Then Continue For
                    ' IDs not found among the project's chapters are ignored, and the Contains
                    ' check stops a drag within this list from adding duplicates.
                    If cProject.Chapters.Contains(ChapID) Then
                        If Not colExpIDs.Contains(Chap) Then
                            colExpIDs.Add(ChapID, Chap, Nothing, Nothing)
                        End If
                    End If
                End If
            Next
            FillLists()
        End If
    End Sub

    Private Sub StartDrag(ByRef List As ListView)
        Dim ChapIDString As String = ""
        For Each ListItem As ListViewItem In List.SelectedItems
            ' Each item's Name was set to its chapter ID in FillLists, so it parses back to an
            ' integer here.
            Dim I As Integer = CInt(ListItem.Name)
            ChapIDString &= CStr(I) & vbTab
        Next
        DoDragDrop(New DataObject(DataFormats.StringFormat, ChapIDString), DragDropEffects.Move)
    End Sub

    Private Sub frmExportCustom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each Chap As yW5Lib.clsChapter In cProject.Chapters
            ' Every chapter starts out selected, so a fresh form shows all chapters in the export
            ' list.
            colExpIDs.Add(Chap.ID, CStr(Chap.ID), Nothing, Nothing)
        Next
        FillCombo()
        FillLists()
    End Sub

    Public Sub SetCurrentFilter(FilterString As String)
    End Sub


    Private Sub FillLists()
        Try
            lstExport.Items.Clear()
            lstDoNotExport.Items.Clear()
            ' Both lists are rebuilt in the project's chapter order, not in the order items were
            ' dragged.
            For Each C As yW5Lib.clsChapter In cProject.Chapters
                Dim LI As ListViewItem
                If colExpIDs.Contains(C.ID) Then
                    LI = lstExport.Items.Add(C.Title)
                Else
                    LI = lstDoNotExport.Items.Add(C.Title)
                End If
                LI.Name = CStr(C.ID)
            Next
            ' The current exporter text is read before the combo is refilled and is passed to
            ' FillExporterCombo along with it.
            Dim wasMobiEpubFilter = cmbExporters.Text
            clsEpub.FillExporterCombo(cProject, cmbExporters, wasMobiEpubFilter)
        Catch ex As Exception
            ' Errors are logged with the current method instead of being shown to the user.
            SJVars.clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

#Region "Closing and Exit routines"


    Public Sub New(ByRef Project As yW5Lib.clsProject)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cProject = Project

    End Sub

    Private Sub lstExport_DragOver(sender As Object, e As DragEventArgs) Handles lstExport.DragOver
        ' Only string data gets the Move effect, which the DragDrop handlers require before doing
        ' anything.
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub lstExport_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lstExport.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            StartDrag(lstExport)
        End If
    End Sub

    Private Sub lstDoNotExport_DragDrop(sender As Object, e As DragEventArgs) Handles lstDoNotExport.DragDrop
        If e.Effect = DragDropEffects.Move Then
            Dim chapString() As String = Split(e.Data.GetData(DataFormats.Text), vbTab)
            Dim ChapID As Integer
            For Each Chap As String In chapString
                If Chap.Length > 0 Then
                    If Not Integer.TryParse(Chap, ChapID) Then Continue For
                    If cProject.Chapters.Contains(ChapID) Then
                        ' Dropping here removes the IDs from the export set; IDs not in it are
                        ' left alone.
                        If colExpIDs.Contains(Chap) Then
                            colExpIDs.Remove(Chap)
                        End If
                    End If
                End If
            Next
            FillLists()
        End If
    End Sub

    Private Sub lstDoNotExport_DragOver(sender As Object, e As DragEventArgs) Handles lstDoNotExport.DragOver
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub lstDoNotExport_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lstDoNotExport.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            StartDrag(lstDoNotExport)
        End If
    End Sub

    Private Sub lstExport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstExport.SelectedIndexChanged

    End Sub

    Private Sub FillCombo()
        ' Items.Clear can change the selection, so updates are suppressed until the combo is
        ' refilled.
        SuppressUpdate = True
        cmbFilterList.Items.Clear()
        For Each E As yW5Lib.clsExport In cProject.cExports
            cmbFilterList.Items.Add(E.Title)
        Next
        SuppressUpdate = False
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Closing a modal form keeps the instance, so it and its state can be shown again.
        Me.Close()
    End Sub

    Private Sub chkMobiEpub_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowMobiEpubSelect.CheckedChanged
        ' The same checkbox also decides whether cmdSave stores the exporter name.
        fraMobiEpub.Visible = chkShowMobiEpubSelect.Checked
    End Sub

    Private Sub cmbExporters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbExporters.SelectedIndexChanged
        Me.ExporterName = cmbExporters.Text
    End Sub

    Private Sub cmdEditMobiEpub_Click(sender As Object, e As EventArgs) Handles cmdEditMobiEpub.Click
        Try
            Dim frmEx = New frmMobiEpub(cProject)
            frmEx.ShowDialog()
            ' The dialog is disposed explicitly, since forms shown with ShowDialog are not
            ' disposed when they close.
            frmEx.Dispose()
            Dim wasExporter = cmbExporters.Text
            ' Refilled after the dialog closes so the combo shows the project's exporters as they
            ' now stand, with the previous text passed in as well.
            clsEpub.FillExporterCombo(cProject, cmbExporters, wasExporter)
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

End Class
